using System;
using System.Diagnostics;
using System.IO;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using static baseClass.My.MyProject;

namespace baseClass;

public class baseFileFunctions
{

    /// <summary>
    /// Returns 0 for any failure, such as a missing file or a bad path, so 0 can mean either an
    /// empty or an unreadable file.
    /// </summary>
    public long GetFileSize(string sFilename)
    {
        long size;

        try
        {
            FileInfo info = new FileInfo(sFilename);
            size = info.Length;
            return size;
        }
        catch (Exception ex)
        {
            ProjectData.SetProjectError(ex);
            var size2 = 0L;
            ProjectData.ClearProjectError();
            return size2;
        }
    }

    public bool baseDoesFileExist(string sFilename)
    {
        bool functionReturnValue;

        try
        {
            functionReturnValue = true;

            // Gets rid of an error
            // if a null value is passed
            if (sFilename == "" | sFilename is null)
            {
                functionReturnValue = false;
                return false;

            }

            if (!File.Exists(sFilename))
            {
                functionReturnValue = false;
                return false;
            }

            functionReturnValue = true;
        }


        catch (Exception ex)
        {
            ProjectData.SetProjectError(ex);
            functionReturnValue = false;


            ProjectData.ClearProjectError();
        }


        return functionReturnValue;
    }

    /// <summary>
    /// A file that does not exist counts as success; false only means the delete itself threw.
    /// </summary>
    public bool baseDeleteFile(string sFilename)
    {
        bool functionReturnValue;

        try
        {
            string fileToDelete = sFilename;

            if (File.Exists(fileToDelete))
            {
                File.Delete(fileToDelete);
            }

            functionReturnValue = true;
        }

        catch (Exception ex)
        {
            ProjectData.SetProjectError(ex);
            functionReturnValue = false;


            ProjectData.ClearProjectError();
        }
        return functionReturnValue;
    }
    /// <summary>
    /// No shell and no window, so sProgram must be an executable path, not a document. Blocks the
    /// calling thread until the program exits; an empty sWorkingDir uses the current directory.
    /// </summary>
    public void RunAndWait(string sProgram, string Args, string sWorkingDir = "")
    {
        Process sProcess;
        ProcessStartInfo StartInfo = new ProcessStartInfo(sProgram);
        StartInfo.UseShellExecute = false;
        StartInfo.CreateNoWindow = true;

        StartInfo.Arguments = Args;
        StartInfo.WorkingDirectory = sWorkingDir;
        sProcess = new Process();
        sProcess.StartInfo = StartInfo;
        sProcess.Start();
        sProcess.WaitForExit();
        sProcess.Dispose();
    }
    /// <summary>
    /// Returns a boxed bool. Sets or clears the read-only flag and leaves the other attributes.
    /// </summary>
    public object baseSetAttributes(string sFilename, bool bReadOnly = false)
    {
        object functionReturnValue;

        try
        {
            var info = Computer.FileSystem.GetFileInfo(sFilename);
            if (bReadOnly)
            {
                info.IsReadOnly = true;
            }
            else
            {
                info.IsReadOnly = false;
            }

            functionReturnValue = true;
        }

        catch (Exception ex)
        {
            ProjectData.SetProjectError(ex);
            functionReturnValue = false;


            ProjectData.ClearProjectError();
        }
        return functionReturnValue;
    }
}
