namespace NSPlugin.My
{
    [global::Microsoft.VisualBasic.HideModuleNameAttribute()]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute()]
    internal sealed partial class MySettingsProperty
    {
        /// <summary>
        /// Pure means reading this property has no side effects. It always hands back the same
        /// shared default settings instance.
        /// </summary>
        [global::System.Diagnostics.Contracts.Pure()]
        [global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
        internal static Settings Settings
        {
            get
            {
                return global::NSPlugin.Settings.Default;
            }
        }
    }
}
