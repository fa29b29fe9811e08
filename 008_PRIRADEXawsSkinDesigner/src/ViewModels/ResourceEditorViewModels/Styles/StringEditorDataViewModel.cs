/*
 * Wraps one localized string for editing, keeping its id in LocalizedStringId and writing id edits
 * back into the wrapped string. The id is validated only while IsEditable is true, and it is
 * checked against the ids in the static strings collection.
 */
using System.Collections.ObjectModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class StringEditorDataViewModel : EditorDataViewModelBase
    {
        #region Properties

        private readonly ObservableCollection<LocalizedString> _staticStrings;
        private string _localizedStringId;
        private bool _isEditable;
        private LocalizedString _localizedString;
        private LanguageItem _selectedLanguage;

        public string LocalizedStringId
        {
            get => _localizedStringId;
            // Setting LocalizedString also runs this setter, which writes the same id back into
            // the new string.
            set => FirePropertyChangedIfChanged(value != _localizedStringId, () =>
            {
                _localizedStringId = value;
                // LocalizedString must be set before this runs, because the id is written into it.
                LocalizedString.Id = value;
                if (IsEditable)
                {
                    Validate(nameof(LocalizedStringId));
                }
            }, nameof(LocalizedStringId));
        }

        #endregion Properties
        public bool IsEditable
        {
            get => _isEditable;
            set => FirePropertyChangedIfChanged(!(value == _isEditable), () => { _isEditable = value; }, nameof(IsEditable));
        }

        public LocalizedString LocalizedString
        {
            get => _localizedString;
            // The value must not be null, since its Id is read right after it is stored.
            set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _localizedString), () =>
                {
                    _localizedString = value;
                    LocalizedStringId = _localizedString.Id;
                }, nameof(LocalizedString));
        }

        public LanguageItem SelectedLanguage
        {
            get => _selectedLanguage;
            set => FirePropertyChangedIfChanged(!ReferenceEquals(value, _selectedLanguage), () =>
            {
                _selectedLanguage = value;
            }, nameof(SelectedLanguage));
        }

        #region Constructor

        public StringEditorDataViewModel(LocalizedString localizedString, bool isEditable, ObservableCollection<LocalizedString> staticStrings)
        {
            _staticStrings = staticStrings;
            // LocalizedString is set before IsEditable, so at that point IsEditable is still false
            // and the initial id is not validated; ValidateId checks it later.
            LocalizedString = localizedString;
            IsEditable = isEditable;
        }

        #endregion Constructor

        #region Methods

        public override void ValidateId()
        {
            // Like the id setter, rows that are not editable are not checked.
            if (IsEditable)
            {
                Validate(nameof(LocalizedStringId));
            }
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo error = null;
            switch (propName)
            {
                case nameof(LocalizedStringId):
                    // The collection may include this row's own id; how matches are counted is
                    // left to GetIdErrorInfo.
                    error = GetIdErrorInfo(LocalizedStringId, _staticStrings.Select(b => b.Id));
                    break;
            }

            return error;
        }

        #endregion Methods
    }
}
