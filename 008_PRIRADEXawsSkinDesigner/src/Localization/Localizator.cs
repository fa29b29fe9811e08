/*
 * Holds the application's UI language as a single instance created by Initialize. The constructor
 * takes the language from the saved settings, or else from the thread's UI culture. Every
 * assignment to CurrentLanguage is mapped onto one of the supported cultures. That culture is then
 * pushed to the resource class and the current thread, and the "Resources" provider is refreshed.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Data;
using PRIRADEX.aws.SkinDesigner.Properties;
using Thread = System.Threading.Thread;

namespace PRIRADEX.aws.SkinDesigner.Localization;

public class Localizator
{
	public static Localizator Instance { get; private set; }

	private ObjectDataProvider _provider;

	/// <summary>
	/// Looked up lazily and cached; if the resource is missing the field stays null, so the lookup
	/// is retried on the next access.
	/// </summary>
	private ObjectDataProvider ResourceProvider => _provider ??= (ObjectDataProvider)Application.Current.TryFindResource("Resources");


	public static Dictionary<string, CultureInfo> SupportedLanguages { get; } = new()
	{
		{ "en", new CultureInfo("en") },
		{ "de", new CultureInfo("de") }
	};

	/// <summary>
	/// Built once when the class is first used, so the DisplayName sort follows the UI culture
	/// active at that moment.
	/// </summary>
	public static List<CultureInfo> SupportedStringLanguages { get; } = GetAllCultures();

	private CultureInfo _currentLanguage;

	public CultureInfo CurrentLanguage
	{
		get => _currentLanguage;
		set
		{
			// This compares the incoming value, not its mapped form, so "de-DE" differs from the
			// stored "de" and is still mapped.
			if (Equals(_currentLanguage, value))
			{
				return;
			}

			var cultureTwoLetterIsoLanguageName = value?.TwoLetterISOLanguageName;
			// Only the two-letter language decides: "de-AT" becomes the "de" entry, while "fr" or
			// null falls back to the dictionary's first entry.
			if (cultureTwoLetterIsoLanguageName is not null && SupportedLanguages.ContainsKey(cultureTwoLetterIsoLanguageName))
			{
				_currentLanguage = SupportedLanguages[cultureTwoLetterIsoLanguageName];
			}
			else
			{
				_currentLanguage = SupportedLanguages.First().Value;
			}

			Resources.Culture = _currentLanguage;
			Thread.CurrentThread.CurrentUICulture = _currentLanguage;

			// Refreshing the provider makes bindings on it re-read strings in the new culture.
			ResourceProvider?.Refresh();
		}
	}

	private Localizator()
	{
		var settingsLanguage = Settings.Default.Language;
		if (settingsLanguage is not null && SupportedLanguages.ContainsKey(settingsLanguage))
		{
			CurrentLanguage = SupportedLanguages[settingsLanguage];
		}
		else
		{
			CurrentLanguage = Thread.CurrentThread.CurrentUICulture;
		}
	}

	public static List<CultureInfo> GetAllCultures()
	{
		// Names are filtered to drop the invariant culture, whose name is empty.
		return CultureInfo.GetCultures(CultureTypes.SpecificCultures | CultureTypes.NeutralCultures)
			.Where(cultureInfo => !string.IsNullOrEmpty(cultureInfo.Name))
			.OrderBy(cultureInfo => cultureInfo.DisplayName)
			.ToList();
	}

	public static void Initialize()
	{
		Instance = new Localizator();
	}

	public static Resources GetResourcesInstance()
	{
		return new Resources();
	}
}
