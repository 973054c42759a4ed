namespace baseClass.My;

/// <summary>
/// The library's own My entry point: baseFileFunctions reaches Computer.FileSystem through it.
/// </summary>
internal static class MyProject
{
    private static readonly MyComputer computer = new MyComputer();

    internal static MyComputer Computer
    {
        get
        {
            return computer;
        }
    }
}
