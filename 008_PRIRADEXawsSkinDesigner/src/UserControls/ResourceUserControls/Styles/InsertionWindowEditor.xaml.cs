/*
 * Lets the user add, copy and remove insertion window styles, each kept as a SkinInsertionStyle in
 * the view model's SkinInsertionStyles list and shown in the list view lvw through an
 * InsertionWindowEditorDataViewModel. The handlers are driven by routed events from the add/delete
 * text box and navigation controls. Each handler first checks that ViewModel is an
 * InsertionWindowEditorViewModel and does nothing otherwise. Every new or copied style is put into
 * SkinInsertionStyles before its data view model is built with that same list. Removal consults
 * the skin's remark designs so that styles still referenced by an insertion template are kept, and
 * it ends by revalidating the view model.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.Windows;
using PRIRADEX.aws.SkinDesigner.Properties;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.Styles
{
    /// <summary>
    /// Interaction logic for InsertionWindowEditor.xaml
    /// </summary>
    public partial class InsertionWindowEditor : StyleEditor
    {
        public InsertionWindowEditor()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Adds Insertion style Id, if not empty
        /// </summary>
        private void AddId(string newId)
        {
            // The pattern match also binds the typed view model used below; with any other view
            // model type the method returns without a message.
            if (!(ViewModel is InsertionWindowEditorViewModel insertionWindowEditorViewModel))
            {
                return;
            }

            // Any() over the string's characters is false only for an empty Id, so an empty text
            // box shows the invalid-Id box, while an Id of only spaces passes this check.
            if (!newId.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxAddInvalidId);
                return;
            }

            // Duplicates are found by exact Id comparison against the model list: adding "Default"
            // when "Default" exists shows the error and adds nothing.
            if (insertionWindowEditorViewModel.SkinInsertionStyles.FirstOrDefault(i => i.Id.Equals(newId)) != null)
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.ErrorBoxIdDuplicateError);
                return;
            }

            // The first existing style supplies the window size and background image, so the list
            // must hold at least one style, since First() throws on an empty sequence. All other
            // settings are the fixed literals passed below, among them BottomRight alignment,
            // white colours, RollIn animation and Fill stretch.
            SkinInsertionStyle templateSource = insertionWindowEditorViewModel.SkinInsertionStyles.First();
            SkinInsertionStyle skinInsertionStyle = new SkinInsertionStyle(newId,
                                                                           templateSource.WindowSize,
                                                                           SkinInsertionStyle.InsertionAlignment.BottomRight,
                                                                           templateSource.BackgroundImage,
                                                                           System.Windows.Media.Color.FromRgb(255,
                                                                                                              255,
                                                                                                              255),
                                                                           SkinInsertionStyle.AnimationType.RollIn,
                                                                           400,
                                                                           System.Windows.Media.Color.FromRgb(255,
                                                                                                              255,
                                                                                                              255),
                                                                           1,
                                                                           BackgroundStretch.Fill,
                                                                           Alignment.BottomRight,
                                                                           false);

            insertionWindowEditorViewModel.SkinInsertionStyles.Add(skinInsertionStyle);

            InsertionWindowEditorDataViewModel insertionWindowEditorDataViewModel =
                new InsertionWindowEditorDataViewModel(skinInsertionStyle,
                                                       insertionWindowEditorViewModel.SkinInsertionStyles,
                                                       insertionWindowEditorViewModel.Images,
                                                       insertionWindowEditorViewModel.SkinEditorPageViewModel);

            insertionWindowEditorViewModel.AddInsertionDataViewModel(insertionWindowEditorDataViewModel);
        }

        /// <summary>
        /// Checks if Insertion style Id is used by the insertion template of any remark design
        /// </summary>
        private bool IsIdInUse(InsertionWindowEditorDataViewModel dataViewModel)
        {
            // Check all remark designs
            foreach (SkinRemarkDesign skinRemarkDesign in ViewModel.SkinEditorPageViewModel.SkinData.RemarkDesigns)
            {
                //Insertion
                if (skinRemarkDesign.InsertionTemplate.InsertionStyle.Id.Equals(dataViewModel.InsertionStyle.Id))
                {
                    // The first remark design whose insertion template uses this Id ends the
                    // search, so a single reference is enough to keep the style from being
                    // deleted.
                    return true;
                }
            }

            // Not in use
            return false;
        }

        #region Add Delete Textbox

        /// <summary>
        /// Passes the raw text box content; AddId does the empty and duplicate checks.
        /// </summary>
        private void ResourceNavigation_OnAddId(object sender, RoutedEventArgs e)
        {
            AddId(AddDeleteText.Text);
        }

        private void AddDeleteText_OnCopyId(object sender, RoutedEventArgs e)
        {
            // Same guard as in AddId: without an InsertionWindowEditorViewModel nothing is copied.
            if (!(ViewModel is InsertionWindowEditorViewModel insertionWindowEditorViewModel))
            {
                return;
            }

            //copy all valid items from the lvw
            List<EditorDataViewModelBase> selectedItemsCopy = lvw.SelectedItems.Cast<InsertionWindowEditorDataViewModel>()
                .Where(insertionWindowEditorDataViewModel => !insertionWindowEditorDataViewModel.HasErrors).Cast<EditorDataViewModelBase>()
                .ToList();
            // selectedItemsCopy holds only selected entries without validation errors, while
            // selectedItems holds the whole selection. For example, three selected entries with
            // one invalid give lists of 3 and 2. A true result from ShowEditorCopyMessageBox ends
            // the handler before any copy is made.
            List<EditorDataViewModelBase> selectedItems = lvw.SelectedItems.Cast<EditorDataViewModelBase>()
                .ToList();
            if (ShowEditorCopyMessageBox(selectedItems, selectedItemsCopy))
            {
                return;
            }

            foreach (EditorDataViewModelBase dataViewModel in selectedItemsCopy)
            {
                // This cast cannot fail, because selectedItemsCopy was built by casting to
                // InsertionWindowEditorDataViewModel.
                InsertionWindowEditorDataViewModel insertionWindowEditorDataViewModel = (InsertionWindowEditorDataViewModel)dataViewModel;

                // Deep copy
                SkinInsertionStyle insertionStyleCopy = (SkinInsertionStyle)insertionWindowEditorDataViewModel.InsertionStyle.Clone();
                // The clone gets "_Copy" appended, so "Default" becomes "Default_Copy", and
                // copying that copy gives "Default_Copy_Copy".
                insertionStyleCopy.Id += "_Copy";

                // Check id
                if (ViewModel.DataViewModels.Any(i => i.Id.Equals(insertionStyleCopy.Id)))
                {
                    // Unlike AddId, the clash is checked against the Ids in DataViewModels.
                    // Copying "Default" a second time meets the existing "Default_Copy", shows the
                    // formatted error and skips only that item while the rest of the selection is
                    // still copied.
                    LocalizedMessageBox.ShowInfoBox(string.Format(Properties.Resources.ErrorBoxIdDuplicateErrorFormatted,
                                                                  insertionStyleCopy.Id));
                    continue;
                }

                // The clone enters the style list before its data view model is created with that
                // list, the same order AddId uses.
                insertionWindowEditorViewModel.SkinInsertionStyles.Add(insertionStyleCopy);

                InsertionWindowEditorDataViewModel copyDataViewModel =
                    new InsertionWindowEditorDataViewModel(insertionStyleCopy,
                                                           insertionWindowEditorViewModel.SkinInsertionStyles,
                                                           insertionWindowEditorViewModel.Images,
                                                           insertionWindowEditorViewModel.SkinEditorPageViewModel);

                insertionWindowEditorViewModel.AddInsertionDataViewModel(copyDataViewModel);
            }
        }

        private void ResourceNavigation_OnRemoveId(object sender, RoutedEventArgs e)
        {
            // Without an InsertionWindowEditorViewModel nothing is removed.
            if (!(ViewModel is InsertionWindowEditorViewModel insertionWindowEditorViewModel))
            {
                return;
            }

            // Only selected entries whose Id no remark design references are collected; referenced
            // ones are left in place.
            List<EditorDataViewModelBase> deletionList = new List<EditorDataViewModelBase>();
            // The foreach casts each selected item to InsertionWindowEditorDataViewModel, so the
            // list view must hold only that type.
            foreach (InsertionWindowEditorDataViewModel insertionWindowEditorDataViewModel in lvw.SelectedItems)
            {
                if (!IsIdInUse(insertionWindowEditorDataViewModel))
                {
                    deletionList.Add(insertionWindowEditorDataViewModel);
                }
            }

            List<EditorDataViewModelBase> selectedItems = lvw.SelectedItems.Cast<EditorDataViewModelBase>()
                .ToList();
            // ShowEditorDeleteMessageBox gets the full selection and the deletable subset; when it
            // returns true, nothing is removed.
            if (ShowEditorDeleteMessageBox(selectedItems, deletionList))
            {
                return;
            }

            foreach (InsertionWindowEditorDataViewModel insertionWindowEditorDataViewModel in deletionList)
            {
                // Each style leaves both SkinInsertionStyles and DataViewModels, which keeps the
                // model list and the displayed entries in step.
                insertionWindowEditorViewModel.SkinInsertionStyles.Remove(insertionWindowEditorDataViewModel.InsertionStyle);
                
                insertionWindowEditorViewModel.DataViewModels.Remove(insertionWindowEditorDataViewModel);
                // After each removal the selection moves to the first remaining entry; if no entry
                // is left it stays on the removed one, because the setter ignores null.
                insertionWindowEditorViewModel.SelectedDataViewModel = insertionWindowEditorViewModel.DataViewModels
                    .FirstOrDefault();
            }

            // Validation runs once, after all removals, not once per item.
            ViewModel.Validate();
        }

        #endregion
    }
}
