/*
 * Checks baseFileFunctions and baseMiscFunctions.mWait against real temporary files, processes and
 * elapsed time; each test makes its own randomly named file in the temp folder.
 */
using System.IO;
using Xunit;

namespace baseClass.Tests;

public class FileFunctionsTests
{
    private readonly baseFileFunctions fo = new baseFileFunctions();

    private static string NewFile(string sText)
    {
        string sFile = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        File.WriteAllText(sFile, sText);
        return sFile;
    }

    [Fact]
    public void SizeExistsAndDelete()
    {
        string sFile = NewFile("12345");
        Assert.Equal(5, fo.GetFileSize(sFile));
        Assert.True(fo.baseDoesFileExist(sFile));
        Assert.True(fo.baseDeleteFile(sFile));
        Assert.False(fo.baseDoesFileExist(sFile));
        // Once the file is gone GetFileSize gives 0 rather than throwing, and deleting it again
        // still reports true.
        Assert.Equal(0, fo.GetFileSize(sFile));
        Assert.False(fo.baseDoesFileExist(""));
        Assert.True(fo.baseDeleteFile(sFile));
    }

    [Fact]
    public void RunAndWaitReturnsOnceTheProgramHasEnded()
    {
        string sFile = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
        // The shell writes the file only after sleeping one second, so it exists here only if
        // RunAndWait blocked until the process ended; the test needs /bin/sh.
        fo.RunAndWait("/bin/sh", "-c \"sleep 1; echo done > '" + sFile + "'\"");
        Assert.True(File.Exists(sFile));
    }

    [Fact]
    public void SetAttributesMakesTheFileReadOnlyOrWritable()
    {
        string sFile = NewFile("x");
        Assert.Equal(true, fo.baseSetAttributes(sFile, true));
        Assert.True(new FileInfo(sFile).IsReadOnly);
        Assert.Equal(true, fo.baseSetAttributes(sFile));
        Assert.False(new FileInfo(sFile).IsReadOnly);
        // A missing file makes baseSetAttributes report false.
        Assert.Equal(false, fo.baseSetAttributes(sFile + ".missing"));
    }

    [Fact]
    public void WaitSleepsForTheGivenSeconds()
    {
        var watch = System.Diagnostics.Stopwatch.StartNew();
        new baseMiscFunctions().mWait(0.3f);
        // Asking for 290 rather than 300 ms leaves slack for timer granularity.
        Assert.True(watch.ElapsedMilliseconds >= 290);
    }
}
