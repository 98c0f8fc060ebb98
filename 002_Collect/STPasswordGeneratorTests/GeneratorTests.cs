using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Xunit;

/// <summary>
/// The generator's jobs, driven through _Main as Main starts it (here on a thread of the test's
/// own) and read from the boxes of the window it opens.
/// </summary>
public class GeneratorTests
{
    [Fact]
    public void BoxesAreRefilledWithValuesOfTheirLengthAndCharacters()
    {
        var patterns = new[]
        {
            "^[1-9][0-9]{3}$", "^[A-Za-z]{4}$", "^[A-Za-z]{6}$", "^[A-Za-z]{8}$", "^[A-Za-z]{10}$",
            "^[A-Za-z0-9]{4}$", "^[A-Za-z0-9]{6}$", "^[A-Za-z0-9]{8}$", "^[A-Za-z0-9]{10}$",
        };
        using (var run = new Run())
        {
            // Read until 300 different passes are seen, so that the boxes change.
            var passes = new HashSet<string>();
            var end = DateTime.Now.AddSeconds(60);
            while (passes.Count < 300)
            {
                Assert.True(DateTime.Now < end, "the boxes were not refilled");
                var boxes = run.Boxes();
                for (int i = 0; i < patterns.Length; i++)
                {
                    Assert.Matches(patterns[i], boxes[i]);
                }
                passes.Add(string.Join(" ", boxes));
                Thread.Sleep(1);
            }
        }
    }

    [Fact]
    public void PauseFreezesTheBoxesAndResumeGoesOn()
    {
        using (var run = new Run())
        {
            run.Click("Pause");
            // The pass under way fills all nine boxes before the loop sees the click.
            Thread.Sleep(500);
            var paused = run.Boxes();
            Thread.Sleep(500);
            Assert.Equal(paused, run.Boxes());
            run.Click("Resume");
            Thread.Sleep(500);
            Assert.NotEqual(paused, run.Boxes());
        }
    }

    [Fact]
    public void SecureRandomNumberRunsFromOneToItsMaximum()
    {
        var draw = typeof(_SmallBasicProgram).GetMethod("GetSecureRandomNumber", BindingFlags.NonPublic | BindingFlags.Static);
        var seen = Enumerable.Range(0, 300).Select(i => draw.Invoke(null, new object[] { 3 }).ToString()).Distinct().OrderBy(v => v);
        Assert.Equal(new[] { "1", "2", "3" }, seen);
        // A maximum below 1 is taken as 1.
        Assert.Equal("1", draw.Invoke(null, new object[] { 0 }).ToString());
    }

    /// <summary>
    /// _Main running until its window is closed; the boxes are read top to bottom once filled.
    /// </summary>
    private sealed class Run : IDisposable
    {
        private readonly Thread program = new Thread(_SmallBasicProgram._Main) { IsBackground = true };

        private Form window;

        private TextBox[] boxes = new TextBox[0];

        public Run()
        {
            program.Start();
            var end = DateTime.Now.AddSeconds(30);
            while (boxes.Length < 9 || boxes[8].Text == "")
            {
                Assert.True(DateTime.Now < end, "the boxes were not filled");
                Thread.Sleep(100);
                window = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Text == "ST Password Generator 1.0");
                if (window != null)
                {
                    boxes = (TextBox[])window.Invoke(new Func<TextBox[]>(() => window.Controls.OfType<TextBox>().OrderBy(b => b.Top).ToArray()));
                }
            }
        }

        public string[] Boxes()
        {
            return (string[])window.Invoke(new Func<string[]>(() => boxes.Select(b => b.Text).ToArray()));
        }

        public void Click(string caption)
        {
            window.Invoke(new Action(() => window.Controls.OfType<Button>().Single(b => b.Text == caption).PerformClick()));
        }

        public void Dispose()
        {
            window.Invoke(new Action(window.Close));
            program.Join(5000);
        }
    }
}
