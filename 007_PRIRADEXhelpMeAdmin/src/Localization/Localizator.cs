using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Threading;
using PRIRADEX.helpMe.Admin.Properties;

namespace PRIRADEX.helpMe.Admin.Localization
{
    /// <summary>
    /// Holds the user interface language: the saved user setting when it names a supported language, else the
    /// thread's UI culture reduced to a supported one (English first).
    /// </summary>
    public class Localizator
    {
        private CultureInfo _currentLanguage;

        public static Localizator Instance { get; private set; }

        public static Dictionary<string, CultureInfo> SupportedLanguages { get; } = new Dictionary<string, CultureInfo>
        {
            { "en", new CultureInfo("en") },
            { "de", new CultureInfo("de") }
        };

        public CultureInfo CurrentLanguage
        {
            get => _currentLanguage;
            set
            {
                var languageCode = value?.TwoLetterISOLanguageName;
                _currentLanguage = languageCode != null && SupportedLanguages.ContainsKey(languageCode)
                    ? SupportedLanguages[languageCode]
                    : SupportedLanguages.First().Value;

                Resources.Culture = _currentLanguage;
                Thread.CurrentThread.CurrentUICulture = _currentLanguage;
            }
        }

        private Localizator()
        {
            var savedLanguageCode = Properties.Settings.Default.Language;
            CurrentLanguage = savedLanguageCode != null && SupportedLanguages.ContainsKey(savedLanguageCode)
                ? SupportedLanguages[savedLanguageCode]
                : Thread.CurrentThread.CurrentUICulture;
        }

        public static void Initialize()
        {
            Instance = new Localizator();
        }

        /// <summary>
        /// Stores the chosen language in the user settings; it applies from the next start of the program.
        /// </summary>
        public static void SaveLanguage(string languageCode)
        {
            Properties.Settings.Default.Language = languageCode;
            Properties.Settings.Default.Save();
        }
    }
}
