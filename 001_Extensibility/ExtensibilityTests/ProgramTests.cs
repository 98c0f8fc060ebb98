/*
 * Runs the Extensibility program's entry point with console output captured, then checks the two
 * printed passwords and the hook log the run writes. Each non-empty console line is read as a
 * password: two are expected, 9 and then 1500 characters long, letters and digits only. The log,
 * with each line cut at " @ ", must match an exact order: three host rounds, each naming the
 * service behaviour before both operation behaviours, then the client behaviours, then two
 * BeforeCall and two AfterCall lines per call.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using Xunit;

namespace ExtensibilityTests
{
    // Start of Extensibility: Main hosts the Password service and calls both of its operations
    // through a channel; the calls return passwords and every behaviour and inspector hook logs.
    public class ProgramTests
    {
        /// <summary>
        /// Builds the part of a log line that comes before " @ "; the placeholders take the class,
        /// method and parameter in that order.
        /// </summary>
        private static string Line(string className, string methodName, string parameter)
        {
            return string.Format("Class {0} called method {1} with parameter {2}", className, methodName, parameter);
        }

        [Fact]
        public void MainHostsTheServiceAndBothCallsReturnPasswordsAndLogEveryHook()
        {
            // Under MONO_IOMAP=all the log "G:\log.log" is log.log in a folder G: of the current folder.
            Directory.CreateDirectory("G:");
            // Deleting first leaves only this run's lines in the log; File.Delete does nothing
            // when the file is absent, so a first run passes too.
            File.Delete("G:/log.log");
            var output = new StringWriter();
            // The old writer is kept so the finally block can put it back even when Main throws;
            // otherwise later tests would write into this StringWriter.
            var console = Console.Out;
            Console.SetOut(output);
            try
            {
                // Main gets an empty string array as its arguments, so the entry point must take a
                // string[] parameter for this call to succeed.
                Assembly.Load("Extensibility").EntryPoint.Invoke(null, new object[] { new string[0] });
            }
            finally
            {
                Console.SetOut(console);
            }

            // RemoveEmptyEntries drops blank lines, but any other text Main prints would count as
            // a password and fail the length check.
            var passwords = output.ToString().Split(new[] { Environment.NewLine }, StringSplitOptions.RemoveEmptyEntries);
            // The order matters: the default call's 9 characters must come before the sized call's
            // 1500.
            Assert.Equal(new[] { 9, 1500 }, passwords.Select(p => p.Length));
            Assert.All(passwords, p => Assert.Matches("^[A-Za-z0-9]+$", p));

            // These are the two operation names the hooks report, in the order the operations are
            // called.
            const string plain = "GeneratePassword", sized = "ParameterizedPasswordGenerator";
            // Substring up to " @ " drops the rest of each log line; a line without " @ " gives
            // IndexOf -1, and Substring then throws ArgumentOutOfRangeException.
            Assert.Equal(new[]
            {
                Line("MyServiceBehaviorAttribute", "Validate", "PasswordGenerator"),
                Line("MyOperationBehavior", "Validate", plain),
                Line("MyOperationBehavior", "Validate", sized),
                Line("MyServiceBehaviorAttribute", "AddBindingParameters", "PasswordGenerator"),
                Line("MyOperationBehavior", "AddBindingParameters", plain),
                Line("MyOperationBehavior", "AddBindingParameters", sized),
                Line("MyServiceBehaviorAttribute", "ApplyDispatchBehavior", "PasswordGenerator"),
                Line("MyOperationBehavior", "ApplyDispatchBehavior", plain),
                Line("MyOperationBehavior", "ApplyDispatchBehavior", sized),
                Line("MyOperationBehavior", "ApplyClientBehavior", plain),
                Line("MyOperationBehavior", "ApplyClientBehavior", sized),
                Line("MyParameterInspector", "BeforeCall", plain),
                Line("MyParameterInspector", "BeforeCall", plain),
                Line("MyParameterInspector", "AfterCall", plain),
                Line("MyParameterInspector", "AfterCall", plain),
                Line("MyParameterInspector", "BeforeCall", sized),
                Line("MyParameterInspector", "BeforeCall", sized),
                Line("MyParameterInspector", "AfterCall", sized),
                Line("MyParameterInspector", "AfterCall", sized),
            }, File.ReadAllLines("G:/log.log").Select(l => l.Substring(0, l.IndexOf(" @ "))));
        }
    }
}
