/// <summary>
/// The start the Small Basic compiler leaves to its runtime: C# wants a Main, and the program
/// begins at _Main.
/// </summary>
internal static class Program
{
    private static void Main()
    {
        _SmallBasicProgram._Main();
    }
}
