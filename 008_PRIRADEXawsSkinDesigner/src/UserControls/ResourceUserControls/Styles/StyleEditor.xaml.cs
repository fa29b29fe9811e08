/*
 * Base control for the style resource editors. It holds the editor view model, refreshes its usage
 * data on each new assignment, keeps the selected entry scrolled into view and opens usages
 * through the skin editor page. Two message-box helpers decide whether a delete or copy of the
 * selected entries may go ahead, returning true when the caller must stop.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using PRIRADEX.aws.SkinDesigner.ViewModels.ResourceEditorViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;
using PRIRADEX.aws.SkinDesigner.Windows;

namespace PRIRADEX.aws.SkinDesigner.UserControls.ResourceUserControls.Styles
{
    public class StyleEditor : UserControl
    {
        /// <summary>
        /// Each assignment of a non-null view model runs DetermineUsages; assigning null does
        /// nothing further.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
          nameof(ViewModel),
          typeof(EditorViewModelBase),
          typeof(StyleEditor),
          new PropertyMetadata(null, PropertyChangedCallback));

        public EditorViewModelBase ViewModel
        {
            get => (EditorViewModelBase)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }

        /// <summary>
        /// Returns true when the delete must be cancelled. With several entries selected and only
        /// some unused, the user is asked, and any answer other than Yes cancels. With one or
        /// several selected and none unused, an info box is shown and the delete is cancelled. 3
        /// selected with 1 unused asks; 3 with 3 unused, 1 with 1, or an empty selection return
        /// false without a dialog.
        /// </summary>
        protected bool ShowEditorDeleteMessageBox(List<EditorDataViewModelBase> selectedViewModels, List<EditorDataViewModelBase> unusedItems)
        {
            if (selectedViewModels.Count > 1 &&
                unusedItems.Any() &&
                selectedViewModels.Count != unusedItems.Count)
            {
                if (LocalizedMessageBox.ShowQuestionBox(Properties.Resources.InfoBoxMininumOneIdInUse) != MessageBoxResult.Yes)
                {
                    return true;
                }
            }
            else if (selectedViewModels.Count > 1 && !unusedItems.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxEveryIdInUse);
                return true;
            }
            else if (selectedViewModels.Count == 1 && !unusedItems.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.ErrorBoxIdDeleteError);
                return true;
            }

            return false;
        }

        /// <summary>
        /// Same decision as ShowEditorDeleteMessageBox, with error-free items in place of unused
        /// ones, returning true when the copy must stop.
        /// </summary>
        protected bool ShowEditorCopyMessageBox(List<EditorDataViewModelBase> selectedViewModels, List<EditorDataViewModelBase> itemsWithoutErrors)
        {
            if (selectedViewModels.Count > 1 &&
                itemsWithoutErrors.Any() &&
                selectedViewModels.Count != itemsWithoutErrors.Count)
            {
                if (LocalizedMessageBox.ShowQuestionBox(Properties.Resources.InfoBoxMininumOneIdHasErrors) != MessageBoxResult.Yes)
                {
                    return true;
                }
            }
            else if (selectedViewModels.Count > 1 && !itemsWithoutErrors.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxEveryIdHasErrors);
                return true;
            }
            else if (selectedViewModels.Count == 1 && !itemsWithoutErrors.Any())
            {
                LocalizedMessageBox.ShowInfoBox(Properties.Resources.InfoBoxEditorCopyHasErrors);
                return true;
            }

            return false;
        }

        private static void PropertyChangedCallback(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            ((StyleEditor)d).ViewModel?.DetermineUsages();
        }

        protected virtual void lvw_OnSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            var list = (ListView)sender;
            if (ViewModel == null)
            {
                return;
            }

            // Scrolls to ViewModel.SelectedDataViewModel, not to the list's own selected item.
            list.ScrollIntoView(ViewModel.SelectedDataViewModel);
        }

        protected void OpenUsage(object sender, RoutedEventArgs e)
        {
            // The event's original source decides the target: a resource entry opens its usage, a
            // SkinEditorViewModel opens its user control tab, and any other source is ignored.
            var element = e.OriginalSource;
            if (element is EditorDataViewModelBase dataViewModel)
            {
                ViewModel.SkinEditorPageViewModel.OpenResourceUsage(dataViewModel);
                return;
            }

            if (element is not SkinEditorViewModel viewModel)
            {
                return;
            }

            ViewModel.SkinEditorPageViewModel.OpenUserControlViewModelTab(viewModel);
        }
    }
}
