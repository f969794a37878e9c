namespace JALVAVEL.Libraries.Common.My
{
    /// <summary>
    /// Helper class containing property definitions for selected project settings.
    /// </summary>
    [global::Microsoft.VisualBasic.HideModuleName()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal static class MySettingsProperty
    {
        /// <summary>
        /// Returns the collection of application settings; these settings are stored on a per application basis.
        /// </summary>
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static global::JALVAVEL.Libraries.Common.My.MySettings Settings
        {
            [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]

            get
            {
                return global::JALVAVEL.Libraries.Common.My.MySettings.Default;
            }
        }
    }
}
