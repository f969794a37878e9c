// The settings class My.Settings returns (the part has no settings of its own).
namespace GUIManager.My
{
    internal sealed class MySettings : global::System.Configuration.ApplicationSettingsBase
    {
        public static MySettings Default { get; } = (MySettings)Synchronized(new MySettings());
    }
}
