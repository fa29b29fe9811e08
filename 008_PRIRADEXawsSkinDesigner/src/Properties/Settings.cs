using System.Configuration;

namespace PRIRADEX.aws.SkinDesigner.Properties
{
    /// <summary>
    /// User settings of the designer (saved in the user's application data).
    /// </summary>
    public sealed class Settings : ApplicationSettingsBase
    {
        public static Settings Default { get; } = (Settings)Synchronized(new Settings());

        /// <summary>
        /// Two-letter code of the chosen user interface language; empty until one is chosen.
        /// </summary>
        [UserScopedSetting]
        [DefaultSettingValue("")]
        public string Language
        {
            get => (string)this[nameof(Language)];
            set => this[nameof(Language)] = value;
        }
    }
}
