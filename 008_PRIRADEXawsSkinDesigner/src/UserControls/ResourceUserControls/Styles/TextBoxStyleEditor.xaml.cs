/*
 * Lets the user add, copy and remove textbox styles held in the TextBoxStyleEditorViewModel's
 * TextBoxStyles collection. Each style is wrapped in a TextBoxStyleEditorDataViewModel that is
 * linked to that shared collection. A style can be removed only if no textbox element in any skin
 * template refers to its id. The base class's delete and copy dialogs decide whether an operation
 * goes ahead once they have seen the full selection and the subset that qualifies.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using PRIRADEX.aws.SkinDesigner.Windows;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.Styles
{
    /// <summary>
    /// Interaction logic for TextboxStyleEditor.xaml
    /// </summary>
    public partial class TextBoxStyleEditor
    {
        public TextBoxStyleEditor()
        {
            InitializeComponent();
        }

        #region Methods

        /// <summary>
        /// The id must be non-empty and not already used in TextBoxStyles. A new style takes the
        /// first entry of FontStyles, which therefore must not be empty, and is left aligned.
        /// </summary>
        private void AddId(string newId)
        {
            if (!(ViewModel is TextBoxStyleEditorViewModel textBoxStyleEditorViewModel)) return;

            // Check if there's a valid id typed.
            if (!newId.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxAddInvalidId);
                return;
            }

            // Check if the item already exists
            if (textBoxStyleEditorViewModel.TextBoxStyles.FirstOrDefault(i =>
                i.Id.Equals(newId)) != null)
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.ErrorBoxIdDuplicateError);
                return;
            }

            var newStyle = new SkinTextboxStyle(newId,
                textBoxStyleEditorViewModel.FontStyles.First(),
                SkinTextboxStyle.Alignment.Left);
            textBoxStyleEditorViewModel.TextBoxStyles.Add(newStyle);
            textBoxStyleEditorViewModel.AddTextBoxStyleEditorDataViewModel(
                new TextBoxStyleEditorDataViewModel(newStyle, textBoxStyleEditorViewModel.TextBoxStyles));
        }

        /// <summary>
        /// Searches the items of every skin template and returns true at the first textbox element
        /// whose style id equals this style's id. Labels and other element types are not checked.
        /// </summary>
        private bool IsIdInUse(TextBoxStyleEditorDataViewModel dataViewModel)
        {
            foreach (var skinEditorViewModel in ViewModel.SkinEditorPageViewModel.SkinTemplateViewModels)
            {
                foreach (var skinElementViewModel in skinEditorViewModel.Value.Items)
                {
                    if (skinElementViewModel is SkinElementTextboxViewModel textboxViewModel &&
                        textboxViewModel.Style.Id.Equals(dataViewModel.TextBoxStyle.Id))
                        return true;
                }
            }

            return false;
        }

        #endregion

        #region ResourceNavigation Events

        private void ResourceNavigation_OnAddId(object sender, RoutedEventArgs e)
        {
            AddId(AddDeleteText.Text);
        }

        private void AddDeleteText_OnCopyId(object sender, RoutedEventArgs e)
        {
            if (!(ViewModel is TextBoxStyleEditorViewModel textBoxStyleEditorViewModel))
                return;

            // Only error-free selected styles are copied, and a true result from the copy dialog
            // cancels the whole operation.
            var validEditorDataViewModels = lvw.SelectedItems.Cast<TextBoxStyleEditorDataViewModel>()
                .Where(textBoxStyleEditorDataViewModel => !textBoxStyleEditorDataViewModel.HasErrors)
                .Cast<EditorDataViewModelBase>().ToList();
            var dataViewModelToCopy = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();
            if (ShowEditorCopyMessageBox(dataViewModelToCopy, validEditorDataViewModels))
                return;

            foreach (var editorDataViewModel in validEditorDataViewModels)
            {
                var textBoxStyleCopy = (SkinTextboxStyle) editorDataViewModel.SkinStyle.Clone();

                // Change the Id of the copied textbox style item.
                textBoxStyleCopy.Id += "_Copy";

                // If a the new id is already available needs to be enumerated.
                if (ViewModel.DataViewModels.Any(i => i.Id.Equals(textBoxStyleCopy.Id)))
                {
                    LocalizedMessageBox.ShowInfoBox(string.Format(Properties.Resources.ErrorBoxIdDuplicateErrorFormatted,
                        textBoxStyleCopy.Id));
                    continue;
                }

                textBoxStyleEditorViewModel.TextBoxStyles.Add(textBoxStyleCopy);
                var styleEditorDataViewModel = new TextBoxStyleEditorDataViewModel(textBoxStyleCopy,
                    textBoxStyleEditorViewModel.TextBoxStyles);
                // Each copy is added to the list and selected straight away, so after several
                // copies the last one added is left selected.
                ViewModel.DataViewModels.Add(styleEditorDataViewModel);
                ViewModel.SelectedDataViewModel = styleEditorDataViewModel;
            }
        }

        private void ResourceNavigation_OnRemoveId(object sender, RoutedEventArgs e)
        {
            if (!(ViewModel is TextBoxStyleEditorViewModel textBoxStyleEditorViewModel))
                return;

            var textBoxStyleEditorDataViewModels = new List<EditorDataViewModelBase>();
            // Styles still referenced by a textbox in any template are left out of the removable
            // list. The delete dialog then compares that list with the full selection.
            foreach (TextBoxStyleEditorDataViewModel textBoxStyleEditorDataViewModel in lvw.SelectedItems)
            {
                if (!IsIdInUse(textBoxStyleEditorDataViewModel))
                    textBoxStyleEditorDataViewModels.Add(textBoxStyleEditorDataViewModel);
            }

            var dataViewModelToRemove = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();

            if (ShowEditorDeleteMessageBox(dataViewModelToRemove, textBoxStyleEditorDataViewModels))
                return;

            foreach (TextBoxStyleEditorDataViewModel textBoxStyleEditorDataViewModel in textBoxStyleEditorDataViewModels)
            {
                textBoxStyleEditorViewModel.TextBoxStyles.Remove(textBoxStyleEditorDataViewModel.TextBoxStyle);
                ViewModel.DataViewModels.Remove(textBoxStyleEditorDataViewModel);
                // After each removal the selection falls back to the first remaining style, or to
                // null when none are left. Validate then runs again against the reduced
                // collection.
                ViewModel.SelectedDataViewModel = ViewModel.DataViewModels.FirstOrDefault();
            }

            ViewModel.Validate();
        }

        #endregion
    }
}
