/*
 * Lets the user add, copy and remove static localized strings and add or remove their per-language
 * translations, working on the StringEditorViewModel behind the control. Each new or copied string
 * goes into the view model's StaticStrings collection and is wrapped in a
 * StringEditorDataViewModel that shares that collection. Every language item gets a
 * PropertyChanged handler that sets HasChanges on the view model, so edits made in the grid mark
 * the resource as changed. Removal skips strings that a label or textbox in any skin template
 * uses, or that are listed as non-editable, and then asks the base class's delete dialog whether
 * to go ahead.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using PRIRADEX.aws.SkinDesigner.Windows;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.Styles
{
    public partial class StringEditor
    {
        public StringEditor()
        {
            InitializeComponent();
        }

        #region Methods

        /// <summary>
        /// Returns silently when the view model is not a string editor. The id must be non-empty
        /// and not already present in StaticStrings, compared with exact, case-sensitive Equals.
        /// </summary>
        private void AddId(string selectedId)
        {
            if (!(ViewModel is StringEditorViewModel
                  stringEditorViewModel)) return;

            // Check if there's a valid id typed.
            if (!selectedId.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxAddInvalidId);
                return;
            }

            // Check if the item is already in the list
            if (stringEditorViewModel.StaticStrings.FirstOrDefault(i =>
                i.Id.Equals(selectedId)) != null)
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.ErrorBoxIdDuplicateError);
                return;
            }

            // The new string is wrapped as editable (true) and linked to the shared StaticStrings
            // collection, so its data view model can check it against the other strings.
            var newStr = new LocalizedString(selectedId);
            // Track changes of inner properties
            foreach (var item in newStr.Items)
                item.PropertyChanged += LanguageItemOnPropertyChanged;

            // Add the new string to our static collection
            stringEditorViewModel.StaticStrings.Add(newStr);
            stringEditorViewModel.AddStringEditorDataViewModel(new StringEditorDataViewModel(newStr,
                true, stringEditorViewModel.StaticStrings));
        }

        /// <summary>
        /// Only label and textbox elements carry a LocalizedString here, so other element types
        /// never count as a use. The method returns true at the first element whose string id
        /// matches idToFind.
        /// </summary>
        private static bool IsIdInUse(IEnumerable<SkinElementViewModel> skinElementViewModels, string idToFind)
        {
            foreach (var skinElementViewModel in skinElementViewModels)
            {
                if (skinElementViewModel is SkinElementLabelViewModel labelViewModel &&
                    labelViewModel.LocalizedString.Id.Equals(idToFind))
                    return true;

                if (skinElementViewModel is SkinElementTextboxViewModel textboxViewModel &&
                    textboxViewModel.LocalizedString.Id.Equals(idToFind))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Shared handler for every tracked language item, so any change to a translation marks the
        /// resource as having unsaved changes.
        /// </summary>
        private void LanguageItemOnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (ViewModel != null)
                ViewModel.HasChanges = true;
        }

        #endregion

        #region Events

        /// <summary>
        /// Keeps the chosen string visible in the list and enables the delete button only for
        /// editable strings. If the selection is not a StringEditorDataViewModel, for example when
        /// nothing is selected, IsDeleteEnabled keeps its previous value.
        /// </summary>
        protected override void lvw_OnSelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            if (!(ViewModel is StringEditorViewModel stringEditorViewModel))
                return;
            var lb = (System.Windows.Controls.ListView)sender;
            // Scroll the active item into view.
            if (ViewModel != null)
            {
                lb.ScrollIntoView(ViewModel.SelectedDataViewModel);
                if (ViewModel.SelectedDataViewModel is StringEditorDataViewModel dataViewModel)
                    stringEditorViewModel.AddDeleteTextBoxViewModel.IsDeleteEnabled = dataViewModel.IsEditable;
            }
        }

        private void btnAddLanguage_OnClick(object sender, RoutedEventArgs e)
        {
            // With the list emptied, the selection still holds a removed entry, which takes no
            // language.
            if (!(ViewModel is StringEditorViewModel stringEditorViewModel) || !ViewModel.DataViewModels.Any())
                return;

            var addLanguageWindow = new AddStringLanguage {Owner = Window.GetWindow(this)};

            // A dialog result of false means the user cancelled, so nothing is added.
            if (addLanguageWindow.ShowDialog() == false) return;

            var selectedLanguage = addLanguageWindow.SelectedLanguage;
            var newLanguageItem = new LanguageItem(selectedLanguage, string.Empty);
            newLanguageItem.PropertyChanged += LanguageItemOnPropertyChanged;

            // Check if the currently selected item does not have a translation for the current language
            var localizedStringViewModel = (StringEditorDataViewModel) ViewModel.SelectedDataViewModel;
            foreach (var item in localizedStringViewModel.LocalizedString.Items)
            {
                if (!item.LanguageId.Equals(newLanguageItem.LanguageId)) continue;
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.ErrorBoxKeyDuplicateError);
                localizedStringViewModel.SelectedLanguage = item;
                return;
            }

            // Add the new language item for the selected static string
            var matchingStaticString = stringEditorViewModel.StaticStrings.First(localizedString =>
                localizedString.Id.Equals(localizedStringViewModel.LocalizedStringId));
            matchingStaticString.Add(newLanguageItem);

            // Select the new item in the UI
            localizedStringViewModel.SelectedLanguage = newLanguageItem;
            ViewModel.HasChanges = true;
        }

        private void btnRemoveLanguage_OnClick(object sender, RoutedEventArgs e)
        {
            // The selection is copied to a list first, because removing items from the grid's
            // source changes SelectedItems while the loop runs.
            foreach (var localizedStringItem in dgLanguages.SelectedItems.Cast<LanguageItem>().ToList())
            {
                // Disable remove for default entries
                if (localizedStringItem.LanguageId.Equals(LanguageItem.LANGUAGE_ID_DEFAULT))
                {
                    // Hitting the default language ends the loop at once. Rows earlier in the
                    // selection have already been removed, while later ones stay. For example,
                    // with the selection [fr, default, de], only fr is removed.
                    LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxDefaultStringDelete);
                    return;
                }

                // Remove the selected items from the current viewmodel 
                var dataViewModel = (StringEditorDataViewModel) ViewModel.SelectedDataViewModel;

                // Remove handler first
                localizedStringItem.PropertyChanged -= LanguageItemOnPropertyChanged;


                dataViewModel.LocalizedString.Items.Remove(localizedStringItem);
                ViewModel.HasChanges = true;
            }
        }

        #endregion

        #region ResourceNavigation Events

        private void AddDeleteText_OnAddId(object sender, RoutedEventArgs e)
        {
            AddId(AddDeleteText.Text);
        }

        /// <summary>
        /// Collects only the selected strings that may be deleted, then lets the delete dialog
        /// compare them with the full selection before anything is removed.
        /// </summary>
        private void AddDeleteText_OnRemoveId(object sender, RoutedEventArgs e)
        {
            if (!(ViewModel is StringEditorViewModel stringEditorViewModel))
                return;

            var stringEditorDataViewModels = new List<EditorDataViewModelBase>();
            foreach (StringEditorDataViewModel stringEditorDataViewModel in lvw.SelectedItems)
            {
                var hasErrors = false;
                // Check if static string is in use
                foreach (var skinEditorViewModel in ViewModel.SkinEditorPageViewModel.SkinTemplateViewModels.Values)
                {
                    // For each template, the string counts as blocked if that template uses its id
                    // or if the id is in NonEditableStringIds. A single blocking template is
                    // enough to exclude it.
                    if (!IsIdInUse(skinEditorViewModel.Items, stringEditorDataViewModel.LocalizedString.Id))
                    {
                        // Not in use, check next SkinTemplateViewModel
                        if (!LocalizedStringHelper.NonEditableStringIds.Any((i) => i.Equals(stringEditorDataViewModel.LocalizedString.Id)))
                            continue;
                    }
                    hasErrors = true;
                }
                if (!hasErrors)
                    stringEditorDataViewModels.Add(stringEditorDataViewModel);
            }

            var dataViewModelToRemove = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();

            // If the dialog returns true, the handler ends and nothing is removed.
            if (ShowEditorDeleteMessageBox(dataViewModelToRemove, stringEditorDataViewModels))
                return;

            foreach (StringEditorDataViewModel stringEditorDataViewModel in stringEditorDataViewModels)
            {
                stringEditorViewModel.StaticStrings.Remove(stringEditorDataViewModel.LocalizedString);
                stringEditorViewModel.DataViewModels.Remove(stringEditorDataViewModel);
                // The selection moves to the first remaining entry after each removal, or to null
                // once the list is empty.
                stringEditorViewModel.SelectedDataViewModel = ViewModel.DataViewModels.FirstOrDefault();
            }

            // Validation runs again, because the remaining entries are checked against a
            // collection that has just changed.
            ViewModel.Validate();
        }

        /// <summary>
        /// Copies are made only of selected strings without validation errors. The copy dialog sees
        /// both the full selection and the valid subset, and a true result cancels the copy.
        /// </summary>
        private void AddDeleteText_OnCopyId(object sender, RoutedEventArgs e)
        {
            if (!(ViewModel is StringEditorViewModel stringEditorViewModel))
                return;

            var validEditorDataViewModels =
                lvw.SelectedItems.Cast<StringEditorDataViewModel>()
                    .Where(stringEditorDataViewModel => !stringEditorDataViewModel.HasErrors)
                    .Cast<EditorDataViewModelBase>().ToList();
            var dataViewModelToCopy = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();
            if (ShowEditorCopyMessageBox(dataViewModelToCopy, validEditorDataViewModels))
                return;

            foreach (var editorDataViewModel in validEditorDataViewModels)
            {
                var stringToCopy = ((StringEditorDataViewModel) editorDataViewModel);
                var localizedStringCopy = (LocalizedString) stringToCopy.LocalizedString.Clone();

                // Change the Id of the copied treeview item.
                localizedStringCopy.Id += "_Copy";

                // If a the new id is already available needs to be enumerated.
                if (ViewModel.DataViewModels.Cast<StringEditorDataViewModel>().Any(i => i.LocalizedStringId.Equals(localizedStringCopy.Id)))
                {
                    LocalizedMessageBox.ShowInfoBox(string.Format(Properties.Resources.ErrorBoxIdDuplicateErrorFormatted,
                        localizedStringCopy.Id));
                    continue;
                }

                // Copy items
                var newLanguageItems = new ObservableCollection<LanguageItem>();
                // Each language item is cloned into a new collection and given a handler that sets
                // HasChanges. That collection then replaces the copy's Items.
                foreach (var item in localizedStringCopy.Items)
                {
                    newLanguageItems.Add((LanguageItem) item.Clone());
                    newLanguageItems.Last().PropertyChanged += (o, args) => { ViewModel.HasChanges = true; };
                }

                localizedStringCopy.Items = newLanguageItems;

                // Add copy to lists
                stringEditorViewModel.StaticStrings.Add(localizedStringCopy);
                stringEditorViewModel.AddStringEditorDataViewModel(new StringEditorDataViewModel(localizedStringCopy,
                    true, stringEditorViewModel.StaticStrings));
            }
        }

        #endregion
    }
}
