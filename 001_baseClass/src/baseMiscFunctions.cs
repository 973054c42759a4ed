/*
 * Pauses the calling thread for secs seconds, floored to whole milliseconds, so 1.5 gives 1500.
 */
using System;
using System.Threading;
using Microsoft.VisualBasic;
using static System.Math;

namespace baseClass;

public class baseMiscFunctions
{
    public void mWait(float secs)
    {
        Thread.Sleep((int)Round(Conversion.Int(secs * 1000f)));
    }
}
