/*
 * Backs the editor for fullscreen window styles and handles its resource navigation's add, copy
 * and remove commands. Each handler first checks that the inherited ViewModel is a
 * FullscreenWindowEditorViewModel and does nothing otherwise. Adding and copying put a
 * SkinWindowStyle into vm.SkinWindowStyles. They then wrap that style in a
 * FullscreenWindowEditorDataViewModel and pass it to vm.AddFullscreenWindowStyle, so each style
 * has a matching editor entry. Removing takes away both parts for each selected style that no
 * remark design's fullscreen template references, and then the view model is validated again.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;
using PRIRADEX.aws.SkinDesigner.CustomTypes;
using PRIRADEX.aws.SkinDesigner.Properties;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels.Styles;
using PRIRADEX.aws.SkinDesigner.Windows;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.Styles
{
    /// <summary>
    /// Interaction logic for FullscreenWindowEditor.xaml
    /// </summary>
    public partial class FullscreenWindowEditor : StyleEditor
    {
        #region construction
        #region public //shared with ResourceView.xaml.cs

        public FullscreenWindowEditor()
        {
            // InitializeComponent creates the controls declared in XAML, such as lvw and
            // AddDeleteText, which the handlers below read.
            InitializeComponent();
        }

        #endregion
        #endregion
        #region behavior
        #region private

        /// <summary>
        /// Adds a window style and a fullscreen window editor data view model to the fullscreen window editor view model.
        /// The newly added window style takes its size, header style and footer from the first window style in the list.
        /// </summary>
        private void AddId(string newId)
        {
            if (!(ViewModel is FullscreenWindowEditorViewModel vm))
            {
                return;
            }

            // string.Any() is false only for an empty string, so "" is rejected, " " passes, and
            // null text would throw.
            if (!newId.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxAddInvalidId);
                return;
            }

            // Ids are compared ordinally and case-sensitively, so if "Main" exists, "Main" is
            // refused but "main" is added.
            if (vm.SkinWindowStyles.FirstOrDefault(i => i.Id.Equals(newId)) != null)
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.ErrorBoxIdDuplicateError);
                return;
            }

            #region handle ComponentStyles

            // First() needs at least one existing window style and throws on an empty list. Only
            // the size, header style and footer come from it; the other arguments are fixed values
            // such as white and MiddleCenter.
            var templateSource = vm.SkinWindowStyles.First();
            var windowStyleCopy = new SkinWindowStyle(newId,
                                                      templateSource.WindowSize,
                                                      templateSource.HeaderStyle,
                                                      Alignment.MiddleCenter,
                                                      null,
                                                      Color.FromRgb(255, 255, 255),
                                                      Alignment.MiddleCenter,
                                                      BackgroundStretch.Fill,
                                                      false,
                                                      false,
                                                      templateSource.Footer);
            
            vm.SkinWindowStyles.Add(windowStyleCopy);
            
            #endregion
            
            #region handle custom template style

            // The cast needs a selected entry, and the new entry gets that entry's
            // SkinWindowStyles and Images collections.
            var currentDataViewModel = (FullscreenWindowEditorDataViewModel)ViewModel.SelectedDataViewModel;
            var dataViewModel = new FullscreenWindowEditorDataViewModel(windowStyleCopy, 
                                                                        currentDataViewModel.SkinWindowStyles, 
                                                                        currentDataViewModel.Images, 
                                                                        vm.WindowAlignments, 
                                                                        vm.BackgroundStretchOptions);

            vm.AddFullscreenWindowStyle(dataViewModel);
            
            #endregion
        }

        /// <summary>
        /// Returns true at the first remark design whose fullscreen template window style has the
        /// same id, and false when there are no remark designs. Styles for which this is true are
        /// not removed.
        /// </summary>
        private bool IsIdInUse(FullscreenWindowEditorDataViewModel dataViewModel)
        {
            foreach (SkinRemarkDesign skinRemarkDesign in ViewModel.SkinEditorPageViewModel.SkinData.RemarkDesigns)
            {
                if (skinRemarkDesign.FullscreenTemplate.WindowStyle.Id.Equals(dataViewModel.FullscreenWindowStyle.Id))
                {
                    return true;
                }
            }

            return false;
        }

        private void ResourceNavigation_OnAddId(object sender, RoutedEventArgs e)
        {
            // The text box content is passed unchanged, so leading or trailing spaces become part
            // of the id.
            AddId(AddDeleteText.Text);
        }

        private void ResourceNavigation_OnRemoveId(object sender, RoutedEventArgs e)
        {
            if (!(ViewModel is FullscreenWindowEditorViewModel vm))
            {
                return;
            }
            
            #region check for duplicates

            // Only entries whose id is not in use go into removeList; selected entries that are in
            // use stay where they are.
            var removeList = new List<EditorDataViewModelBase>();

            foreach (FullscreenWindowEditorDataViewModel dataViewModel in lvw.SelectedItems)
            {
                if (!IsIdInUse(dataViewModel))
                {
                    removeList.Add(dataViewModel);
                }
            }
            
            // Both lists are built before anything is removed, so the removal loop goes through
            // its own list and not the list view's selection.
            var selectedDataViewModels = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();

            // The message box gets the full selection and the removable subset; when it returns
            // true, the handler returns before either collection is changed.
            if (ShowEditorDeleteMessageBox(selectedDataViewModels, removeList))
            {
                return;
            }
            
            foreach (FullscreenWindowEditorDataViewModel dataViewModel in removeList)
            {
                // Each entry is removed from both the style list and the editor list, so the two
                // stay paired.
                vm.SkinWindowStyles.Remove(dataViewModel.FullscreenWindowStyle);
                ViewModel.DataViewModels.Remove(dataViewModel);
                // After each removal the selection moves to the first remaining entry. Once none is
                // left it stays on the removed one, because the setter ignores null.
                ViewModel.SelectedDataViewModel = ViewModel.DataViewModels.FirstOrDefault();
            }
            
            #endregion
            
            // Validation runs once, after all removals, and it also runs when removeList was empty
            // and the message box returned false.
            ViewModel.Validate();
        }
        
        private void AddDeleteText_OnCopyId(object sender, RoutedEventArgs e)
        {
            if (!(ViewModel is FullscreenWindowEditorViewModel vm))
            {
                return;
            }

            // Selected entries with validation errors are left out, so only error-free styles are
            // copied.
            var copyList = lvw.SelectedItems.Cast<FullscreenWindowEditorDataViewModel>()
                                                .Where(fullscreenWindowEditorDataViewModel => !fullscreenWindowEditorDataViewModel.HasErrors)
                                                .Cast<EditorDataViewModelBase>()
                                                .ToList();
            
            #region check for duplicates
            
            var selection = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();
            
            // As with removal, a true result ends the copy before any clone is made.
            if (ShowEditorCopyMessageBox(selection, copyList))
            {
                return;
            }

            foreach (EditorDataViewModelBase editorDataViewModelBase in copyList)
            {
                var dataViewModel = (FullscreenWindowEditorDataViewModel)editorDataViewModelBase;
                var windowStyleCopy = (SkinWindowStyle)dataViewModel.FullscreenWindowStyle.Clone();
                // Copying "Main" gives "Main_Copy", and copying that gives "Main_Copy_Copy".
                windowStyleCopy.Id = windowStyleCopy.Id + "_Copy";
                
                // The check is made against the editor entries, which include copies added earlier
                // in this loop. If "Main_Copy" already exists, copying "Main" shows the formatted
                // info box and skips only that item.
                if (ViewModel.DataViewModels.Any(i => i.Id.Equals(windowStyleCopy.Id)))
                {
                    LocalizedMessageBox.ShowInfoBox(string.Format(Properties.Resources.ErrorBoxIdDuplicateErrorFormatted, windowStyleCopy.Id));
                    continue;
                }
                #endregion
                
                #region handle ComponentStyles

                vm.SkinWindowStyles.Add(windowStyleCopy);
                
                #endregion
                
                #region handle template styles

                // Unlike AddId, the copy's entry gets vm.SkinWindowStyles and the source entry's
                // Images.
                var dataViewModelCopy = new FullscreenWindowEditorDataViewModel(windowStyleCopy, 
                                                                                vm.SkinWindowStyles, 
                                                                                dataViewModel.Images, 
                                                                                vm.WindowAlignments, 
                                                                                vm.BackgroundStretchOptions);

                vm.AddFullscreenWindowStyle(dataViewModelCopy);
                
                #endregion
            }
        }
        #endregion
        #endregion
    }
}
