using System;
using PRIRADEX.Utils.Collections;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    /// <summary>
    /// LocalizedStrings repräsentieren dynamische Texte, die zur Laufzeit oder in einem Skin-Designer-Editor festgelegt werden können, um
    /// z.B. mehrsprachigkeit zu unterstützen.
    /// </summary>
    public class LocalizedStringCollection : PersistentDictionary<String, LocalizedString>
    {
        #region Class members

        private bool _isInitializing;

        #endregion

        #region Properties

        /// <summary>
        /// Keys are lowercased on both get and set, so lookups ignore case as long as every entry
        /// was also stored under a lowercase key.
        /// </summary>
        public new LocalizedString this[String key]
        {
            get => base[key.ToLower()];
            set => base[key.ToLower()] = value;
        }

        #endregion

        #region Constructor

        public LocalizedStringCollection() : base("LocalizedStringCollection")
        {
        }

        #endregion

        #region Methods

        /// <summary>
        /// BeginInit and EndInit must be paired and cannot be nested; a second BeginInit throws.
        /// </summary>
        public void BeginInit()
        {
            if (!_isInitializing)
            {
                _isInitializing = true;
            }
            else
            {
                throw new InvalidOperationException("BeginInit() has been called already");
            }
        }

        public void EndInit()
        {
            if (_isInitializing)
            {
                _isInitializing = false;
                // Entries added while loading count as unmodified once initialization ends.
                MarkAsNotModified();
            }
            else
            {
                throw new InvalidOperationException("You must call BeginInit() before calling EndInit()");
            }
        }

        /// <summary>
        /// LocalizedStrings mit dieser Methode in die Collection einfügen, um sicherzustellen, dass diese Collection case-insensitive bleibt.
        /// </summary>
        /// <param name="localizedString"></param>
        /// <returns></returns>
        public bool Add(LocalizedString localizedString)
        {
            // Items added between BeginInit and EndInit are tagged as loaded rather than new.
            var source = ObjectSource.New;
            if (_isInitializing) { source = ObjectSource.Loaded; }
            // A null Id throws here, since the key is lowercased before insertion.
            Add(localizedString.Id.ToLower(), localizedString, source);

            return true;
        }

        /// <summary>
        /// Gibt an, ob der Schlüssel in der Collection vorhanden ist.
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public bool ContainsKey(string key)
        {
            // Matches the lowercasing in the indexer and Add, so the check ignores case.
            return base.ContainsKey(key.ToLower());
        }

        #endregion
    }
}
