/*
 * Runs an external program on a file: its executable is looked for at two fixed install paths, the
 * (x86) one first, and if neither exists a message box is shown and false returned.
 */
using Microsoft.VisualBasic;

namespace baseClass;

public class baseAutoConvert
{
    private baseFileFunctions fo;

    public baseAutoConvert()
    {
        fo = new baseFileFunctions();
    }

    public bool AddFile(string sFilename)
    {
        string sProg = "";

        if (fo.baseDoesFileExist(@"C:\Program Files (x86)\NCH Swift Sound\Switch\switch.exe"))
        {
            sProg = @"C:\Program Files (x86)\NCH Swift Sound\Switch\switch.exe";
        }
        else if (fo.baseDoesFileExist(@"C:\Program Files\NCH Swift Sound\Switch\switch.exe"))
        {
            sProg = @"C:\Program Files\NCH Swift Sound\Switch\switch.exe";
        }
        else
        {
            Interaction.MsgBox("NCH Swift Sound Switch needs to be installed", MsgBoxStyle.OkOnly);
            return false;
        }
        // Quotes keep a path with spaces as one argument, and this returns only after the program
        // exits.
        fo.RunAndWait(sProg, "\"" + sFilename + "\"");

        return true;
    }
}
