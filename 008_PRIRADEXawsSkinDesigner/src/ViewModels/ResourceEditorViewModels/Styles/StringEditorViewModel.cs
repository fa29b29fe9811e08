/*
 * Editor tab for localized strings. The constructor wraps each string in a
 * StringEditorDataViewModel and marks it read-only when its Id starts with the default client
 * resource prefix or appears in the non-editable list. Edits to language items, to data view
 * models (except IsEditable) and to the string collection set HasChanges, and data view model
 * edits also run validation. A DeveloperMode change makes every entry editable.
 */
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.CustomClasses;
using PRIRADEX.aws.SkinDesigner.Helper;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles
{
    public class StringEditorViewModel : EditorViewModelBase
    {
        #region Property

        public ObservableCollection<LocalizedString> StaticStrings { get; }

        public AddDeleteTextBoxViewModel AddDeleteTextBoxViewModel { get; } = new AddDeleteTextBoxViewModel();

        #endregion

        #region Constructor

        public StringEditorViewModel(ObservableCollection<LocalizedString> staticStrings, SkinEditorPageViewModel skinEditorPageViewModel) : base("TabHeaderStringEditor", skinEditorPageViewModel)
        {
            StaticStrings = staticStrings;
            foreach (LocalizedString staticString in staticStrings)
            {
                foreach (LanguageItem item in staticString.Items)
                {
                    // Only items present at construction are watched; items added later raise
                    // nothing here.
                    item.PropertyChanged += (sender, args) =>
                    {
                        HasChanges = true;
                    };
                }

                bool isEditable = !staticString.Id.StartsWith(GlobalHelper.DEFAULT_CLIENT_RESOURCE_PREFIX) && !LocalizedStringHelper.NonEditableStringIds
                    .Any(i => i.Equals(staticString.Id));
                AddStringEditorDataViewModel(new StringEditorDataViewModel(staticString, isEditable, staticStrings ));
            }

            // Each add selects the new entry, so after the loop the last string is selected; this
            // moves the selection back to the first. An empty collection makes First throw.
            SelectedDataViewModel = DataViewModels.First();

            StaticStrings.CollectionChanged += (sender, args) =>
            {
                HasChanges = true;
            };

            SkinEditorPageViewModel.MainWindowViewModel.PropertyChanged += MainWindowViewModelOnPropertyChanged;
        }

        private void MainWindowViewModelOnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Whatever the new DeveloperMode value is, every entry becomes editable; nothing here
            // makes entries read-only again.
            if (e.PropertyName != "DeveloperMode")
            {
                return;
            }

            foreach (StringEditorDataViewModel strEditorDataViewModel in DataViewModels.Cast<StringEditorDataViewModel>())
            {
                strEditorDataViewModel.IsEditable = true;
            }
        }

        #endregion

        #region Methods

        public void AddStringEditorDataViewModel(StringEditorDataViewModel dataViewModel)
        {
            dataViewModel.PropertyChanged += (sender, args) =>
            {
                // IsEditable is skipped so that unlocking entries in developer mode neither
                // validates nor marks the tab changed.
                if (args.PropertyName == "IsEditable")
                {
                    return;
                }

                Validate(); HasChanges = true;
            };

            DataViewModels.Add(dataViewModel);
            SelectedDataViewModel = dataViewModel;
        }

        protected override ErrorInfo GetErrorMessage(string propName)
        {
            ErrorInfo errorInfo = null;

            switch (propName)
            {
                // Every entry is checked. One or several entries with errors give the same single
                // message, and none gives null. Any other property name yields no error.
                case nameof(SelectedDataViewModel):
                    foreach (var dataViewModel in DataViewModels)
                    {
                        if (dataViewModel.HasErrors)
                        {
                            errorInfo = new ErrorInfo
                            {
                                ErrorMessage = string.Format(Resources.ValidationTabHasErrors,
                                    "String editor")
                            };
                        }
                    }

                    break;
                default:
                    break;
            }

            return errorInfo;
        }
        #endregion
    }
}
