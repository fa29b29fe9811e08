/*
 * Backs the editor for header styles, with add, copy and remove handlers that do nothing unless
 * the inherited ViewModel is a HeaderStyleEditorViewModel. New and copied SkinHeaderStyle objects
 * are added to vm.HeaderStyles. Each one is then wrapped in a HeaderStyleEditorDataViewModel,
 * built with vm's header style, button style and image lists, and passed to
 * vm.AddHeaderStyleEditorDataViewModel. Removal skips header styles that are reached through a
 * remark design's fullscreen template, and the view model is validated once afterwards.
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
    /// Interaction logic for HeaderStyleEditor.xaml
    /// </summary>
    public partial class HeaderStyleEditor : StyleEditor
    {
        #region construction

        #region public //shared with ResourceView.xaml.cs

        public HeaderStyleEditor()
        {
            InitializeComponent();
        }

        #endregion

        #endregion
        #region behavior
        #region private

        /// <summary>
        /// Adds a header style and a header editor data view model to the header style editor view model.
        /// The newly added header style takes its height and tabs from the first header style in the list.
        /// </summary>
        private void AddId(string newId)
        {
            if (!(ViewModel is HeaderStyleEditorViewModel vm))
            {
                return;
            }

            // An empty string fails Any() and is rejected; text with only whitespace passes, and
            // null would throw.
            if (!newId.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxAddInvalidId);
                return;
            }

            // The new id is compared with the header style list using case-sensitive ordinal
            // equality.
            if (vm.HeaderStyles.FirstOrDefault(i => i.Id.Equals(newId)) != null)
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.ErrorBoxIdDuplicateError);
                return;
            }


            // First() on HeaderStyles and on Images needs both lists to be non-empty and throws
            // otherwise. Height and both tab styles come from the first header style; color,
            // alignment and stretch are fixed, and the image is the first in vm.Images.
            var templateSource = vm.HeaderStyles.First();
            var headerStyle = new SkinHeaderStyle(newId,
                                             templateSource.Height,
                                             Color.FromRgb(255, 255, 255),
                                             vm.Images.First(),
                                             Alignment.MiddleCenter,
                                             BackgroundStretch.Fill,
                                             templateSource.SelectedTab,
                                             templateSource.UnselectedTab);
            // The style is added before its editor entry is built, in the same order as when
            // copying.
            vm.HeaderStyles.Add(headerStyle);
            vm.AddHeaderStyleEditorDataViewModel(new HeaderStyleEditorDataViewModel(headerStyle,
                                                                                    vm.HeaderStyles,
                                                                                    vm.ButtonStyles,
                                                                                    vm.Images));
        }

        private bool IsIdInUse(HeaderStyleEditorDataViewModel dataViewModel)
        {
            // A header style counts as in use only if it is the header style of some remark
            // design's fullscreen template window style. The search stops at the first match and
            // returns false when there are no remark designs.
            foreach (SkinRemarkDesign skinRemarkDesign in ViewModel.SkinEditorPageViewModel.SkinData.RemarkDesigns)
            {
                if (skinRemarkDesign.FullscreenTemplate.WindowStyle.HeaderStyle.Id.Equals(dataViewModel.HeaderStyle.Id))
                {
                    return true;
                }
            }

            return false;
        }

        private void ResourceNavigation_OnAddId(object sender, RoutedEventArgs e)
        {
            // The text box content is passed unchanged, spaces included.
            AddId(AddDeleteText.Text);
        }
        
        private void AddDeleteText_OnCopyId(object sender, RoutedEventArgs e)
        {
            if (!(ViewModel is HeaderStyleEditorViewModel vm))
            {
                return;
            }

            // Selected entries with validation errors are dropped. The full selection is kept
            // separately so that the message box gets both lists.
            var copyList = lvw.SelectedItems.Cast<HeaderStyleEditorDataViewModel>()
                                                .Where(headerStyleEditorDataViewModel => !headerStyleEditorDataViewModel.HasErrors)
                                                .Cast<EditorDataViewModelBase>()
                                                .ToList();

            #region check for duplicates
            
            var selection = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();

            // A true result ends the copy before any clone is made.
            if (ShowEditorCopyMessageBox(selection, copyList))
            {
                return;
            }

            foreach (EditorDataViewModelBase editorDataViewModelBase in copyList)
            {
                // The clone is made from the entry's SkinStyle, which this cast requires to be a
                // SkinHeaderStyle, and gets a "_Copy" suffix, so "Header" becomes "Header_Copy".
                var headerStyleCopy = (SkinHeaderStyle)editorDataViewModelBase.SkinStyle.Clone();
                headerStyleCopy.Id = headerStyleCopy.Id + "_Copy";

                // The check is made against the editor entries, including copies added earlier in
                // this loop. If "Header_Copy" already exists, copying "Header" shows the formatted
                // info box and skips only that item.
                if (ViewModel.DataViewModels.Any(i => i.Id.Equals(headerStyleCopy.Id)))
                {
                    LocalizedMessageBox.ShowInfoBox(string.Format(Properties.Resources.ErrorBoxIdDuplicateErrorFormatted, headerStyleCopy.Id));
                    continue;
                }
                #endregion
                
                #region handle ComponentStyles

                vm.HeaderStyles.Add(headerStyleCopy);
                
                #endregion
                
                #region handle template styles

                var dataViewModelCopy = new HeaderStyleEditorDataViewModel(headerStyleCopy, 
                                                                           vm.HeaderStyles, 
                                                                           vm.ButtonStyles, 
                                                                           vm.Images);

                vm.AddHeaderStyleEditorDataViewModel(dataViewModelCopy);

                #endregion
            }
        }

        private void ResourceNavigation_OnRemoveId(object sender, RoutedEventArgs e)
        {
            if (!(ViewModel is HeaderStyleEditorViewModel vm))
            {
                return;
            }
            
            #region check for duplicates
            
            var removeList = new List<EditorDataViewModelBase>();

            // Styles that are still in use are left out of removeList; both lists are built before
            // the removal loop changes DataViewModels.
            foreach (HeaderStyleEditorDataViewModel dataViewModel in lvw.SelectedItems)
            {
                if (!IsIdInUse(dataViewModel))
                {
                    removeList.Add(dataViewModel);
                }
            }
            
            var selectedDataViewModels = lvw.SelectedItems.Cast<EditorDataViewModelBase>().ToList();

            // When the message box returns true, nothing is removed.
            if (ShowEditorDeleteMessageBox(selectedDataViewModels, removeList))
            {
                return;
            }
            
            foreach (HeaderStyleEditorDataViewModel dataViewModel in removeList)
            {
                // Removing from both lists keeps each header style paired with its editor entry,
                // and after each removal the first remaining entry becomes selected.
                vm.HeaderStyles.Remove(dataViewModel.HeaderStyle);                
                ViewModel.DataViewModels.Remove(dataViewModel);
                ViewModel.SelectedDataViewModel = ViewModel.DataViewModels.FirstOrDefault();
            }
            #endregion

            // Runs once, after the loop, even when no entry could be removed.
            vm.Validate();
        }
        #endregion
        #endregion
    }
}
