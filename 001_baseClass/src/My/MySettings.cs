using System.Configuration;

namespace baseClass.My;

/// <summary>
/// The library's settings; it holds none yet, MySettingsProperty returns Default.
/// </summary>
internal sealed class MySettings : ApplicationSettingsBase
{
    private static readonly MySettings defaultInstance = (MySettings)Synchronized(new MySettings());

    internal static MySettings Default
    {
        get
        {
            return defaultInstance;
        }
    }
}
