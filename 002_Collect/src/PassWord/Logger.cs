/*
 * Writes one timestamped line per call to a fixed file path, opening the file in append mode and
 * closing it for each message.
 */
using System;
using System.IO;

namespace Password
{
    public static class Logger
    {
        private static void Log(string message)
        {
            // Any failure, such as a missing drive or a locked file, is swallowed, so logging
            // never throws into the WCF callbacks that call it.
            try
            {
                using (StreamWriter writer = new StreamWriter("G:\\log.log", true))
                {
                    writer.WriteLine(message);
                    writer.Flush();
                    writer.Close();
                }
            }
            catch (Exception) 
            {
            }
        }

        public static void Log(string className, string methodName, string parameter)
        {
            // DateTime.Now gives local time, formatted by the current culture.
            Log(string.Format("Class {0} called method {1} with parameter {2} @ {3}"
                                           , className
                                           , methodName
                                           , parameter
                                           , DateTime.Now));
        }
    }
}
