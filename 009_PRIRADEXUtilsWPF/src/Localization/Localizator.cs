/*
 * Holds the UI language for the process, chosen from two supported cultures. Initialize must run
 * first to create Instance. The constructor takes the language saved in settings or else the
 * thread's UI culture. The CurrentLanguage setter maps a culture to a supported one by its
 * two-letter code and pushes it to the resource class, the current thread and the "Resources" data
 * provider.
 */
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Data;

namespace PRIRADEX.Utils.WPF.Localization {
	internal class Localizator {
		private ObjectDataProvider _provider;
		private ObjectDataProvider ResourceProvider
		{
		    // The lookup result is cached; while the resource is missing it stays null and is
		    // looked up again on the next access.
		    get { return _provider ?? (_provider = (ObjectDataProvider) Application.Current.TryFindResource("Resources")); }
		}

		private CultureInfo _currentLanguage;

		public static Localizator Instance { get; private set; }

		public static Dictionary<string, CultureInfo> SupportedLanguages { get; } = new Dictionary<string, CultureInfo> {
			{"en", new CultureInfo("en")},
			{"de", new CultureInfo("de")}
		};

		public CultureInfo CurrentLanguage
		{
			get { return _currentLanguage; }
			set
			{
				if (!Equals(_currentLanguage, value))
				{
				    // "de-CH" maps to "de"; "fr-FR" or null has no entry and falls back to the
				    // first dictionary entry.
				    string languageCode = value?.TwoLetterISOLanguageName;
					if (languageCode!= null && SupportedLanguages.ContainsKey(languageCode)) {
						_currentLanguage = SupportedLanguages[languageCode];
					} else {
						_currentLanguage = SupportedLanguages.First().Value;
					}

					Properties.Resources.Culture = _currentLanguage;
					// Only the calling thread's UI culture changes.
					Thread.CurrentThread.CurrentUICulture = _currentLanguage;

					ResourceProvider?.Refresh();
				}
			}
		}

		private Localizator() {
			string savedLangCode = Properties.Settings.Default.Language;
			 // The saved code must match a key exactly, so "de" matches but "de-DE" falls through
			 // to the thread culture.
			 if (savedLangCode != null && SupportedLanguages.ContainsKey(savedLangCode)) {
				CurrentLanguage = SupportedLanguages[savedLangCode];
			} else {
				CurrentLanguage = Thread.CurrentThread.CurrentUICulture;
			}
		}
		public static void Initialize() {
			Instance = new Localizator();
		}

		public static Properties.Resources GetResourcesInstance() {
			return new Properties.Resources();
		}
	}
}
