namespace PRIRADEX.Utils.WPF.Properties
{
    /// <summary>
    ///   User settings of the library; Language holds the saved two-letter language code read by the Localizator.
    /// </summary>
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        private static Settings defaultInstance = (Settings) Synchronized(new Settings());

        public static Settings Default {
            get { return defaultInstance; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string Language {
            get { return (string) this["Language"]; }
            set { this["Language"] = value; }
        }
    }
}
