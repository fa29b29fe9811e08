/*
 * Lets the user add, copy and remove label styles, each kept as a SkinLabelStyle in the view
 * model's LabelStyles list and shown in the list view lvw through a LabelStyleEditorDataViewModel.
 * The routed-event handlers act only when ViewModel is a LabelStyleEditorViewModel. New and copied
 * styles go into LabelStyles before their data view model is built with that list. Removal keeps
 * any style still named by a label element in the skin templates, takes the rest out of both
 * collections, and then revalidates.
 */
using System.Linq;
using System.Windows;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels.SkinElementViewModels;
using PRIRADEX.aws.SkinDesigner.Windows;
using PRIRADEX.aws.SkinDesigner.Properties;
namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.Styles
{
    /// <summary>
    /// Interaction logic for LabelStyleEditor.xaml
    /// </summary>
    public partial class LabelStyleEditor : StyleEditor
    {
        public LabelStyleEditor()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Adds Label style Id, if not empty
        /// </summary>
        private void AddId(string newId)
        {
            // With any view model other than LabelStyleEditorViewModel the method returns
            // silently.
            if (!(ViewModel is LabelStyleEditorViewModel labelStyleEditorViewModel))
            {
                return;
            }

            // An empty Id has no characters, so Any() is false and the invalid-Id box is shown; an
            // Id of only spaces still passes.
            if (!newId.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxAddInvalidId);
                return;
            }

            // An exact Id match in LabelStyles blocks the add: "Title" cannot be added twice.
            if (labelStyleEditorViewModel.LabelStyles.FirstOrDefault(i => i.Id.Equals(newId)) != null)
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.ErrorBoxIdDuplicateError);
                return;
            }

            // The new style takes its Id from the text box and its font from the first entry of
            // FontStyles, so FontStyles must not be empty, since First() throws otherwise.
            // Alignment is TopLeft and both flags are false.
            SkinLabelStyle skinLabelStyle = new SkinLabelStyle(AddDeleteText.Text,
                                                               labelStyleEditorViewModel.FontStyles.First(), // Insert new style with first available SkinFontStyle
                                                               Alignment.TopLeft,
                                                               false,
                                                               false);
            // The style joins LabelStyles before its data view model is created with that same
            // list.
            labelStyleEditorViewModel.LabelStyles.Add(skinLabelStyle);
            LabelStyleEditorDataViewModel labelStyleEditorDataViewModel =
                new LabelStyleEditorDataViewModel(skinLabelStyle,
                                                  labelStyleEditorViewModel.LabelStyles);

            labelStyleEditorViewModel.AddLabelStyleEditorDataViewModel(labelStyleEditorDataViewModel);
        }

        /// <summary>
        /// Checks if Label style Id is used by any element in any template
        /// </summary>
        private bool IsIdInUse(LabelStyleEditorDataViewModel dataViewModel)
        {
            // Check all elements in all templates
            foreach (var skinTemplateViewModel in ViewModel.SkinEditorPageViewModel.SkinTemplateViewModels)
            {
                // Only each entry's Value.Items are scanned, and only label elements are compared,
                // so other element kinds never mark a style as used.
                foreach (SkinElementViewModel skinElementViewModel in skinTemplateViewModel.Value.Items)
                {
                    // Label
                    if (skinElementViewModel is SkinElementLabelViewModel skinElementLabelViewModel)
                    {
                        if (skinElementLabelViewModel.Style.Id.Equals(dataViewModel.LabelStyle.Id))
                        {
                            // The first label using this Id ends the search across all templates.
                            return true;
                        }
                    }
                }
            }

            // Not in use
            return false;
        }

        #region Add Delete Textbox

        private void ResourceNavigation_OnAddId(object sender, RoutedEventArgs e)
        {
            // Hands the text box content to AddId, which rejects empty or duplicate Ids.
            AddId(AddDeleteText.Text);
        }

        private void AddDeleteText_OnCopyId(object sender, RoutedEventArgs e)
        {
            if (!(ViewModel is LabelStyleEditorViewModel labelStyleEditorViewModel))
            {
                return;
            }

            //copy all valid items from the lvw
            var selectedItemsCopy = lvw.SelectedItems.Cast<LabelStyleEditorDataViewModel>()
                .Where(labelStyleEditorDataViewModel => !labelStyleEditorDataViewModel.HasErrors).Cast<EditorDataViewModelBase>()
                .ToList();
            // Error-free selected entries go into selectedItemsCopy, and the whole selection goes
            // into selectedItems. For example, two selected entries with one invalid give lists of
            // 2 and 1. A true result from ShowEditorCopyMessageBox stops before anything is
            // copied.
            var selectedItems = lvw.SelectedItems.Cast<EditorDataViewModelBase>()
                .ToList();

            if (ShowEditorCopyMessageBox(selectedItems, selectedItemsCopy))
            {
                return;
            }

            foreach (EditorDataViewModelBase dataViewModel in selectedItemsCopy)
            {
                // The cast is sure to succeed, because selectedItemsCopy came from a cast to
                // LabelStyleEditorDataViewModel.
                LabelStyleEditorDataViewModel labelStyleEditorDataViewModel =
                    (LabelStyleEditorDataViewModel)dataViewModel;

                // Deep copy
                SkinLabelStyle labelStyleCopy = (SkinLabelStyle)labelStyleEditorDataViewModel.LabelStyle.Clone();
                // Appending "_Copy" turns "Title" into "Title_Copy"; a copy of that copy becomes
                // "Title_Copy_Copy".
                labelStyleCopy.Id += "_Copy";

                // Check id
                if (ViewModel.DataViewModels.Any(i => i.Id.Equals(labelStyleCopy.Id)))
                {
                    // The clash check looks at DataViewModels Ids. A repeated copy of "Title"
                    // meets "Title_Copy", reports it and skips only that item.
                    LocalizedMessageBox.ShowInfoBox(string.Format(Properties.Resources.ErrorBoxIdDuplicateErrorFormatted,
                                                                  labelStyleCopy.Id));
                    continue;
                }

                // As in AddId, the clone enters LabelStyles before its data view model is built
                // with that list.
                labelStyleEditorViewModel.LabelStyles.Add(labelStyleCopy);

                LabelStyleEditorDataViewModel copyDataViewModel =
                    new LabelStyleEditorDataViewModel(labelStyleCopy,
                                                      labelStyleEditorViewModel.LabelStyles);

                labelStyleEditorViewModel.AddLabelStyleEditorDataViewModel(copyDataViewModel);
            }
        }

        private void ResourceNavigation_OnRemoveId(object sender, RoutedEventArgs e)
        {
            if (!(ViewModel is LabelStyleEditorViewModel labelStyleEditorViewModel))
            {
                return;
            }

            // Only selected styles that no label element uses are collected; used ones remain.
            var deletionList = new System.Collections.Generic.List<EditorDataViewModelBase>();
            // Each selected item is cast to LabelStyleEditorDataViewModel here, so lvw must
            // contain only that type.
            foreach (LabelStyleEditorDataViewModel labelStyleEditorDataViewModel in lvw.SelectedItems)
            {
                if (!IsIdInUse(labelStyleEditorDataViewModel))
                {
                    deletionList.Add(labelStyleEditorDataViewModel);
                }
            }

            var selectedItems = lvw.SelectedItems.Cast<EditorDataViewModelBase>()
                .ToList();

            // The helper receives the whole selection and the deletable part; returning true
            // cancels the removal entirely.
            if (ShowEditorDeleteMessageBox(selectedItems, deletionList))
            {
                return;
            }

            foreach (LabelStyleEditorDataViewModel labelStyleEditorDataViewModel in deletionList)
            {
                // Removing from both LabelStyles and DataViewModels keeps the model and the list
                // view consistent.
                labelStyleEditorViewModel.LabelStyles.Remove(labelStyleEditorDataViewModel.LabelStyle);
                labelStyleEditorViewModel.DataViewModels.Remove(labelStyleEditorDataViewModel);
                // After each removal the selection moves to the first remaining entry; once the
                // list is empty it stays on the removed one, because the setter ignores null.
                labelStyleEditorViewModel.SelectedDataViewModel = labelStyleEditorViewModel.DataViewModels
                    .FirstOrDefault();
            }

            // One validation pass follows the whole batch of removals.
            ViewModel.Validate();
        }

        #endregion
    }
}
