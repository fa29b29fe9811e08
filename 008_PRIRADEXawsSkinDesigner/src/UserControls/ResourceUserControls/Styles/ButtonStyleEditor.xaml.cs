/*
 * Handles adding, copying and removing tab button styles, keeping the style list and the editor's
 * data view models in step. Each handler first checks that the bound view model is a button style
 * editor and otherwise does nothing. Add takes its id from the text box. Copy works on the
 * selected rows that have no errors. Remove keeps any style a header style still points to. The
 * base class message box helpers report what was left out, and a true result from them stops the
 * action.
 */
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.Windows;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.Styles
{
    /// <summary>
    /// Editor of the tab button styles: add, copy and remove ids like the other style editors.
    /// </summary>
    public partial class ButtonStyleEditor : StyleEditor
    {
        public ButtonStyleEditor()
        {
            InitializeComponent();
        }

        private void ResourceNavigation_OnAddId(object sender, RoutedEventArgs e)
        {
            if (ViewModel is not ButtonStyleEditorViewModel editorViewModel)
            {
                return;
            }

            var newId = AddDeleteText.Text;
            // Any() on a string is true once it has one character, so only an empty text is
            // refused here.
            if (!newId.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxAddInvalidId);
                return;
            }

            // Ids are compared with Equals, which is case-sensitive, so "Tab" and "tab" can both
            // exist.
            if (editorViewModel.ButtonStyles.Any(i => i.Id.Equals(newId)))
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.ErrorBoxIdDuplicateError);
                return;
            }

            // A new style gets the first font style, white as its color and null as its last
            // argument. First() requires at least one font style to exist.
            var style = new SkinButtonStyle(newId, editorViewModel.FontStyles.First(), Colors.White, null);
            editorViewModel.ButtonStyles.Add(style);
            // The style list and the data view model list grow together. The new data view model
            // receives the shared style, font and image lists.
            editorViewModel.AddButtonStyleEditorDataViewModel(new ButtonStyleEditorDataViewModel(style, editorViewModel.ButtonStyles, editorViewModel.FontStyles, editorViewModel.Images));
        }

        private void AddDeleteText_OnCopyId(object sender, RoutedEventArgs e)
        {
            if (ViewModel is not ButtonStyleEditorViewModel editorViewModel)
            {
                return;
            }

            var selectedItems = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();
            // Rows with validation errors are left out of the copy. The helper gets both lists,
            // and if it returns true the whole copy is abandoned.
            var selectedItemsCopy = selectedItems.Where(dataViewModel => !dataViewModel.HasErrors).ToList();
            if (ShowEditorCopyMessageBox(selectedItems, selectedItemsCopy))
            {
                return;
            }

            foreach (ButtonStyleEditorDataViewModel dataViewModel in selectedItemsCopy)
            {
                var styleCopy = (SkinButtonStyle)dataViewModel.ButtonStyle.Clone();
                // Each copy is named by appending "_Copy", for example "Tab" becomes "Tab_Copy".
                // Copying "Tab" a second time hits the duplicate check: that item is skipped with
                // a message and the others continue.
                styleCopy.Id += "_Copy";
                if (ViewModel.DataViewModels.Any(i => i.Id.Equals(styleCopy.Id)))
                {
                    LocalizedMessageBox.ShowInfoBox(string.Format(Properties.Resources.ErrorBoxIdDuplicateErrorFormatted, styleCopy.Id));
                    continue;
                }

                editorViewModel.ButtonStyles.Add(styleCopy);
                editorViewModel.AddButtonStyleEditorDataViewModel(new ButtonStyleEditorDataViewModel(styleCopy, editorViewModel.ButtonStyles, editorViewModel.FontStyles, editorViewModel.Images));
            }
        }

        private void ResourceNavigation_OnRemoveId(object sender, RoutedEventArgs e)
        {
            if (ViewModel is not ButtonStyleEditorViewModel editorViewModel)
            {
                return;
            }

            // A selected style is kept when any header style uses it as its selected or unselected
            // tab; only the other selected styles go into the deletion list.
            var deletionList = lvw.SelectedItems.Cast<ButtonStyleEditorDataViewModel>()
                .Where(dataViewModel => !IsIdInUse(editorViewModel, dataViewModel.ButtonStyle))
                .Cast<EditorDataViewModelBase>().ToList();
            // The helper sees all selected rows and the deletable ones. A true result aborts
            // before anything is removed.
            if (ShowEditorDeleteMessageBox(lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList(), deletionList))
            {
                return;
            }

            foreach (ButtonStyleEditorDataViewModel dataViewModel in deletionList)
            {
                editorViewModel.ButtonStyles.Remove(dataViewModel.ButtonStyle);
                editorViewModel.DataViewModels.Remove(dataViewModel);
                // After each removal, selection moves to the first remaining row, or to null when
                // none remain.
                editorViewModel.SelectedDataViewModel = editorViewModel.DataViewModels.FirstOrDefault();
            }

            // Validation runs once, after all removals rather than after each one.
            ViewModel.Validate();
        }

        /// <summary>
        /// A style is in use while another style refers to it.
        /// </summary>
        private static bool IsIdInUse(ButtonStyleEditorViewModel editorViewModel, SkinButtonStyle style) =>
            editorViewModel.SkinEditorPageViewModel.SkinData.HeaderStyles.Any(header => header.SelectedTab == style || header.UnselectedTab == style);
    }
}
