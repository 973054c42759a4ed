namespace baseClass;

/// <summary>
/// Splits paths and text. Paths may mix "\" with "/" ("/music/Abbey Road\01.mp3"), so both count
/// as separators.
/// </summary>
public class clsStringFunctions
{
    private static readonly char[] separators = { '\\', '/' };

    /// <summary>
    /// The part after the last separator: "C:\Music\Abbey Road\01.mp3" gives "01.mp3".
    /// </summary>
    public string ReturnFilenameOnly(string sPath)
    {
        return sPath.Substring(sPath.LastIndexOfAny(separators) + 1);
    }

    /// <summary>
    /// The part before the last separator, with none trailing: "C:\Music\Abbey Road\01.mp3" gives
    /// "C:\Music\Abbey Road". A path with no separator gives "".
    /// </summary>
    public string ReturnPathOnly(string sPath)
    {
        int iLast = sPath.LastIndexOfAny(separators);
        return iLast < 0 ? "" : sPath.Substring(0, iLast);
    }

    /// <summary>
    /// The last folder of a folder path, as modMisc.baseReturnLastFolder scans it: "C:\Music\Abbey
    /// Road" gives "Abbey Road", a trailing separator gives "" and a path with none comes back whole.
    /// </summary>
    public string ReturnLastFolder(string sPath)
    {
        return ReturnFilenameOnly(sPath);
    }

    /// <summary>
    /// The number of space-separated words; "" gives 0.
    /// </summary>
    public int CountWords(string sText)
    {
        return sText.Split(new[] { ' ' }, System.StringSplitOptions.RemoveEmptyEntries).Length;
    }
}
