/*
 * Wraps file-system calls so callers get plain values instead of exceptions: size, existence,
 * delete and read-only changes catch any failure and return 0 or false, while RunAndWait starts a
 * program hidden and blocks until it exits. The methods share no state.
 */
using System;
using System.Diagnostics;
using System.IO;
using static baseClass.My.MyProject;

namespace baseClass;

public class baseFileFunctions
{

    /// <summary>
    /// A missing file throws on Length, so 0 means missing, unreadable or empty.
    /// </summary>
    public long GetFileSize(string sFilename)
    {
        try
        {
            FileInfo info = new FileInfo(sFilename);
            return info.Length;
        }
        catch (Exception)
        {
            return 0L;
        }
    }

    public bool baseDoesFileExist(string sFilename)
    {
        bool functionReturnValue;

        try
        {
            // Gets rid of an error
            // if a null value is passed
            if (sFilename == "" | sFilename is null)
            {
                return false;

            }

            if (!File.Exists(sFilename))
            {
                return false;
            }

            functionReturnValue = true;
        }


        catch (Exception)
        {
            functionReturnValue = false;
        }


        return functionReturnValue;
    }

    /// <summary>
    /// Also true when the file was already absent; false only when deleting throws, as for a file
    /// in use or read-only.
    /// </summary>
    public bool baseDeleteFile(string sFilename)
    {
        bool functionReturnValue;

        try
        {
            if (File.Exists(sFilename))
            {
                File.Delete(sFilename);
            }

            functionReturnValue = true;
        }

        catch (Exception)
        {
            functionReturnValue = false;
        }
        return functionReturnValue;
    }
    public void RunAndWait(string sProgram, string Args, string sWorkingDir = "")
    {
        Process sProcess;
        ProcessStartInfo StartInfo = new ProcessStartInfo(sProgram);
        // Shell execute is off, so sProgram must be an executable, and an empty working directory
        // keeps this process's current one.
        StartInfo.UseShellExecute = false;
        StartInfo.CreateNoWindow = true;

        StartInfo.Arguments = Args;
        StartInfo.WorkingDirectory = sWorkingDir;
        sProcess = new Process();
        sProcess.StartInfo = StartInfo;
        sProcess.Start();
        // No timeout: the calling thread blocks for as long as the program runs.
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
            // Setting IsReadOnly on a missing file throws, which the catch turns into false.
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

        catch (Exception)
        {
            functionReturnValue = false;
        }
        return functionReturnValue;
    }
}
