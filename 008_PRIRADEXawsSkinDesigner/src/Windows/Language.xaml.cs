/*
 * Lets the user pick the user interface language. Changing SelectedLanguage pushes the culture to
 * the Localizator and saves its two-letter code in the user settings. The constructor preselects
 * the current language and fills the combo box from the supported languages, sorted by native
 * name.
 */
using System.Globalization;
using System.Linq;
using System.Windows;
using PRIRADEX.aws.SkinDesigner.Localization;
using PRIRADEX.aws.SkinDesigner.Properties;
using Application = System.Windows.Application;

namespace PRIRADEX.aws.SkinDesigner.Windows
{
	public partial class Language : Window
	{
		/// <summary>
		/// The default value is read from the Localizator once, when this static field is
		/// initialized.
		/// </summary>
		public static readonly DependencyProperty SelectedLanguageProperty =
			DependencyProperty.Register("SelectedLanguage", typeof(CultureInfo), typeof(Language),
				new PropertyMetadata(Localizator.Instance.CurrentLanguage, (d, e) =>
				{
					var window = (Language)d;

					// A cleared selection changes neither the language nor the settings.
					if (window.SelectedLanguage == null) return;

					Localizator.Instance.CurrentLanguage = window.SelectedLanguage;

					var langCode = window.SelectedLanguage.TwoLetterISOLanguageName;

					// A culture such as de-DE gives "de"; the settings are written only when that
					// code differs from the stored one.
					if (Settings.Default.Language == langCode) return;

					Settings.Default.Language = langCode;
					Settings.Default.Save();
				}));

		public CultureInfo SelectedLanguage
		{
			get => (CultureInfo)GetValue(SelectedLanguageProperty);
			set => SetValue(SelectedLanguageProperty, value);
		}

		public Language()
		{
			InitializeComponent();

			// If this equals the property's current value, WPF does not run the change callback,
			// so the settings are not touched.
			SelectedLanguage = Localizator.Instance.CurrentLanguage;

			var cvsLanguages = (System.Windows.Data.CollectionViewSource)FindResource("LanguagesViewSource");

			cvsLanguages.Source = Localizator.SupportedLanguages.Values.OrderBy(l => l.NativeName);
		}

		private void root_Loaded(object sender, RoutedEventArgs e)
		{
			cmbLanguage.Focus();
		}
	}
}
