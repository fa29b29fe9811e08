using System;
using System.Globalization;
using PRIRADEX.aws.SkinDesigner.CustomClasses;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    /// <summary>
    /// LanguageItem repräsentiert eine verfügbare Sprache.
    /// </summary>
    public class LanguageItem : PropertyChangedBase, ICloneable
    {
        #region Constants

        /// <summary>
        /// Diese Sprach-ID macht die Sprache zur Default-Sprache.
        /// </summary>
        public const string LANGUAGE_ID_DEFAULT = "default";

        #endregion

        #region Constructors

        /// <summary>
        /// Initialisiert eine neue LanguageItem-Instanz für die Default-Sprache.
        /// </summary>
        public LanguageItem(string caption)
        {
            // The default-language item has no Culture; Culture stays null.
            LanguageId = LANGUAGE_ID_DEFAULT;
            Caption = caption;
        }

        /// <summary>
        /// Initialisiert eine neue LanguageItem-Instanz mit den definierten Spracheinstellungen (<paramref name="culture"/>).
        /// </summary>
        public LanguageItem(CultureInfo culture, string caption)
        {
            Culture = culture;
            // LanguageId is the culture name, so a culture with an empty name gives an empty id.
            LanguageId = culture.Name;
            Caption = caption;
        }

        #endregion

        #region Properties

        private CultureInfo _culture;

        /// <summary>
        /// Die verwendeten Kulturspracheinstellungen (Datums- und Zahlenformat)
        /// </summary>
        public CultureInfo Culture
        {
            get => _culture;
            set => FirePropertyChangedIfChanged(value != _culture, () => _culture = value, "Culture");
        }

        private string _languageId;

        /// <summary>
        /// Referenziert die Sprache (bzw. die Sprach-Ressourcen-Datei).
        /// </summary>
        public string LanguageId
        {
            get => _languageId;
            set => FirePropertyChangedIfChanged(value != _languageId, () => _languageId = value, "LanguageId");
        }

        private string _caption;

        /// <summary>
        /// Gibt einen vom Nutzer editierbaren Anzeigetext für die Sprache an. Dies könnte z.B. die übersetzte Bezeichnung der Sprache sein.
        /// </summary>
        public string Caption
        {
            get => _caption;
            set => FirePropertyChangedIfChanged(value != _caption, () => _caption = value, "Caption");
        }

        #endregion

        #region Methods

        /// <summary>
        /// Shallow copy: Culture is shared between the clone and the original.
        /// </summary>
        public object Clone() => this.MemberwiseClone();

        #endregion
    }
}
