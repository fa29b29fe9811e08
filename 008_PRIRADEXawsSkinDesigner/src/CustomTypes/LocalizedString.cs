using System;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using PRIRADEX.Utils.Persistency;

namespace PRIRADEX.aws.SkinDesigner.CustomTypes
{
    /// <summary>
    /// A string of the skin with one <see cref="LanguageItem"/> per language (the item without a culture is the default).
    /// </summary>
    public class LocalizedString : ObjectBase, ICloneable
    {
        private bool _isInitializing;
        private ObservableCollection<LanguageItem> _items;

        public LocalizedString(String id)
        {
            Id = id;
            Items = new ObservableCollection<LanguageItem>();
        }

        public String Id { get; set; }

        public ObservableCollection<LanguageItem> Items
        {
            get => _items;
            set
            {
                if (_items != null) _items.CollectionChanged -= ItemsChanged;
                _items = value;
                if (_items != null) _items.CollectionChanged += ItemsChanged;
                if (!_isInitializing) MarkAsModified();
            }
        }

        public void Add(LanguageItem languageItem) => Items.Add(languageItem);

        /// <summary>
        /// Items added between BeginInit and EndInit are loaded, not edits.
        /// </summary>
        public void BeginInit() => _isInitializing = true;

        public void EndInit()
        {
            _isInitializing = false;
            MarkAsLoaded();
        }

        public object Clone() => MemberwiseClone();

        private void ItemsChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (!_isInitializing) MarkAsModified();
        }
    }
}
