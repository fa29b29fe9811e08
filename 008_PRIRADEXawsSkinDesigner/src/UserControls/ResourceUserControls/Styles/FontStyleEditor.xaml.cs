/*
 * Handles adding, copying and removing font styles, keeping the font style list and the editor's
 * data view models in step. Each handler does nothing unless the bound view model is a font style
 * editor. Add takes its id from the text box. Copy clones the selected rows that have no errors.
 * Remove leaves any font style that a label, textbox or button style still uses. The base class
 * message box helpers report skipped items and can cancel the whole action.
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
    /// Editor of the font styles: add, copy and remove ids like the other style editors.
    /// </summary>
    public partial class FontStyleEditor : StyleEditor
    {
        public FontStyleEditor()
        {
            InitializeComponent();
        }

        private void ResourceNavigation_OnAddId(object sender, RoutedEventArgs e)
        {
            if (ViewModel is not FontStyleEditorViewModel editorViewModel)
            {
                return;
            }

            var newId = AddDeleteText.Text;
            // Any() on a string is true once it has a character, so only an empty id is refused
            // here.
            if (!newId.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxAddInvalidId);
                return;
            }

            // The case-sensitive Equals means ids differing only in case count as distinct.
            if (editorViewModel.FontStyles.Any(i => i.Id.Equals(newId)))
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.ErrorBoxIdDuplicateError);
                return;
            }

            // Defaults for a new style: the first font family, or "Segoe UI" when there is none,
            // size 12, the three flags false, and black.
            var style = new SkinFontStyle(newId, editorViewModel.FontFamilies.FirstOrDefault() ?? "Segoe UI", 12, false, false, false, Colors.Black);
            editorViewModel.FontStyles.Add(style);
            editorViewModel.AddFontStyleEditorDataViewModel(new FontStyleEditorDataViewModel(style, editorViewModel.FontStyles));
        }

        private void AddDeleteText_OnCopyId(object sender, RoutedEventArgs e)
        {
            if (ViewModel is not FontStyleEditorViewModel editorViewModel)
            {
                return;
            }

            var selectedItems = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();
            // Only rows without validation errors are copied. A true result from the helper
            // cancels the copy entirely.
            var selectedItemsCopy = selectedItems.Where(dataViewModel => !dataViewModel.HasErrors).ToList();
            if (ShowEditorCopyMessageBox(selectedItems, selectedItemsCopy))
            {
                return;
            }

            foreach (FontStyleEditorDataViewModel dataViewModel in selectedItemsCopy)
            {
                var styleCopy = (SkinFontStyle)dataViewModel.FontStyle.Clone();
                // "_Copy" is appended to the id, so "Body" becomes "Body_Copy". If that id already
                // exists, the item is skipped with a message and the loop goes on.
                styleCopy.Id += "_Copy";
                if (ViewModel.DataViewModels.Any(i => i.Id.Equals(styleCopy.Id)))
                {
                    LocalizedMessageBox.ShowInfoBox(string.Format(Properties.Resources.ErrorBoxIdDuplicateErrorFormatted, styleCopy.Id));
                    continue;
                }

                editorViewModel.FontStyles.Add(styleCopy);
                editorViewModel.AddFontStyleEditorDataViewModel(new FontStyleEditorDataViewModel(styleCopy, editorViewModel.FontStyles));
            }
        }

        private void ResourceNavigation_OnRemoveId(object sender, RoutedEventArgs e)
        {
            if (ViewModel is not FontStyleEditorViewModel editorViewModel)
            {
                return;
            }

            // A font style is kept when any label, textbox or button style refers to it; the rest
            // of the selection becomes the deletion list.
            var deletionList = lvw.SelectedItems.Cast<FontStyleEditorDataViewModel>()
                .Where(dataViewModel => !IsIdInUse(editorViewModel, dataViewModel.FontStyle))
                .Cast<EditorDataViewModelBase>().ToList();
            // The helper is given all selected rows and the deletable subset; returning true stops
            // before anything is removed.
            if (ShowEditorDeleteMessageBox(lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList(), deletionList))
            {
                return;
            }

            foreach (FontStyleEditorDataViewModel dataViewModel in deletionList)
            {
                editorViewModel.FontStyles.Remove(dataViewModel.FontStyle);
                editorViewModel.DataViewModels.Remove(dataViewModel);
                // Selection falls back to the first remaining row after each removal, or to null
                // once the list is empty.
                editorViewModel.SelectedDataViewModel = editorViewModel.DataViewModels.FirstOrDefault();
            }

            // Validation runs once after the loop, not for each removed style.
            ViewModel.Validate();
        }

        /// <summary>
        /// A style is in use while another style refers to it.
        /// </summary>
        private static bool IsIdInUse(FontStyleEditorViewModel editorViewModel, SkinFontStyle style) =>
            editorViewModel.LabelStyles.Any(i => i.FontStyle == style) || editorViewModel.TextBoxStyles.Any(i => i.FontStyle == style) || editorViewModel.ButtonStyles.Any(i => i.FontStyle == style);
    }
}
