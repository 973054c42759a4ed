/*
 * Pins clsStringFunctions path splitting for backslash, slash and mixed paths, and CountWords on
 * empty and multi-spaced text.
 */
using Xunit;

namespace baseClass.Tests;

public class StringFunctionsTests
{
    private readonly clsStringFunctions so = new clsStringFunctions();

    [Theory]
    [InlineData(@"C:\Music\Abbey Road\01.mp3", @"C:\Music\Abbey Road")]
    [InlineData(@"/music/Abbey Road\01.mp3", "/music/Abbey Road")]
    public void PathCallsSplitAtEitherSeparator(string sFile, string sFolder)
    {
        Assert.Equal("01.mp3", so.ReturnFilenameOnly(sFile));
        Assert.Equal(sFolder, so.ReturnPathOnly(sFile));
        Assert.Equal("Abbey Road", so.ReturnLastFolder(sFolder));
    }

    [Fact]
    public void PathWithoutSeparatorHasNoFolder()
    {
        Assert.Equal("", so.ReturnPathOnly("01.mp3"));
        Assert.Equal("Abbey Road", so.ReturnLastFolder("Abbey Road"));
        // A trailing separator leaves nothing after it, so the last folder comes back empty.
        Assert.Equal("", so.ReturnLastFolder(@"C:\Music\"));
    }

    [Theory]
    [InlineData("", 0)]
    [InlineData("abbey road  beatles ", 3)]
    public void CountWordsCountsSpaceSeparatedWords(string sText, int iWords)
    {
        Assert.Equal(iWords, so.CountWords(sText));
    }
}
