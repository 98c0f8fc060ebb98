// Stand-in for Microsoft.SmallBasic.Library's Program, Sound, Text, SmallBasicCallback and
// Internal.SmallBasicApplication (the library is not served on NuGet): only what
// _SmallBasicProgram calls.
using System.Threading;

namespace Microsoft.SmallBasic.Library
{
    /// <summary>
    /// What a Small Basic program's event handlers look like.
    /// </summary>
    public delegate void SmallBasicCallback();

    public static class Program
    {
        public static void Delay(Primitive milliseconds)
        {
            Thread.Sleep((int)milliseconds.Number);
        }
    }

    public static class Sound
    {
        /// <summary>
        /// No sound device here: the click is not played.
        /// </summary>
        public static void PlayClick()
        {
        }
    }

    public static class Text
    {
        public static Primitive GetCharacter(Primitive characterCode)
        {
            return ((char)(int)characterCode.Number).ToString();
        }
    }
}

namespace Microsoft.SmallBasic.Library.Internal
{
    public static class SmallBasicApplication
    {
        /// <summary>
        /// Opens the window's UI thread; the calling thread runs the program.
        /// </summary>
        public static void BeginProgram()
        {
            Window.Start();
        }
    }
}
