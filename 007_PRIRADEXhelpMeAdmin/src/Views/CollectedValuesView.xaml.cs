/*
 * Code-behind for a WPF list of collected values of four kinds (Local, Active Directory, Azure
 * Active Directory, Static) held in ViewModel.CollectedValues. Buttons, menu items, double-click
 * and keys all funnel into a few private methods that add, edit, delete, reorder or reset the
 * values. Adding opens a modal dialog and appends its result only when the dialog returns true.
 * Reordering works through up/down buttons or mouse drag and drop; during a drag, the source item
 * is kept in the list's Tag and the _isDraggingItem flag, and adorner flags on the target show
 * where the item will land. Failures in the dialog flows are reported through ErrorDialog with a
 * per-method code.
 */
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Windows;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace PRIRADEX.helpMe.Admin.Views
{
    public partial class CollectedValuesView : UserControl
    {
        #region Constructor

        public CollectedValuesView()
        {
            InitializeComponent();
        }

        #endregion Constructor

        #region Properties

        /// <summary>
        /// Backed by ViewModelProperty, so it can be bound from XAML. It is registered without
        /// metadata, so it stays null until assigned, and every CollectedValues access below
        /// depends on it being set.
        /// </summary>
        public CollectedValuesViewModel ViewModel
        {
            get { return (CollectedValuesViewModel)this.GetValue(ViewModelProperty); }
            set { this.SetValue(ViewModelProperty, value); }
        }

        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(nameof(ViewModel), typeof(CollectedValuesViewModel), typeof(CollectedValuesView));

        /// <summary>
        /// Set by PreviewMouseLeftButtonDown and cleared by PreviewMouseUp. MouseMove starts a drag
        /// only while it is true, so moving the mouse with a button pressed that went down
        /// elsewhere does not start one.
        /// </summary>
        private bool _isDraggingItem = false;

        #endregion Properties

        #region Private Methods

        /// <summary>
        /// Owner ties the dialog to this control's window. ShowDialog blocks until the dialog
        /// closes, and DialogResult is null or false when it is cancelled, which leaves the
        /// collection unchanged.
        /// </summary>
        private void AddLocalValue()
        {
            try
            {
                wndCollectedValueTypeLocal window = new wndCollectedValueTypeLocal(true) { Owner = Window.GetWindow(this) };
                window.ShowDialog();

                if (window.DialogResult != true)
                    return;

                ViewModel.CollectedValues.Add(window.CollectedValue);
                // Selecting and focusing the new entry makes the just-added value the current item
                // for the following edit, delete and move commands.
                lvwCollectedValues.SelectedItem = window.CollectedValue;
                lvwCollectedValues.FocusSelectedItem();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "65D0", false);
            }
        }

        private void AddActiveDirectoryValue()
        {
            try
            {
                wndCollectedValueTypeActiveDirectory window = new wndCollectedValueTypeActiveDirectory(true) { Owner = Window.GetWindow(this) };
                window.ShowDialog();

                if (window.DialogResult != true)
                    return;

                ViewModel.CollectedValues.Add(window.CollectedValue);
                lvwCollectedValues.SelectedItem = window.CollectedValue;
                lvwCollectedValues.FocusSelectedItem();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "272C", false);
            }
        }

        /// <summary>
        /// Same flow as the other add methods, with one extra step after the value is in the
        /// collection.
        /// </summary>
        private void AddAzureActiveDirectoryValue()
        {
            try
            {
                wndCollectedValueTypeAzureActiveDirectory window = new wndCollectedValueTypeAzureActiveDirectory(true) { Owner = Window.GetWindow(this) };
                window.ShowDialog();

                if (window.DialogResult != true)
                    return;

                ViewModel.CollectedValues.Add(window.CollectedValue);
                lvwCollectedValues.SelectedItem = window.CollectedValue;
                lvwCollectedValues.FocusSelectedItem();

                // Re-runs validation of the Azure AD settings on the shared CurrentInstance. This
                // only happens after a successful add.
                ViewModels.ViewModel.CurrentInstance.AzureActiveDirectorySettingsViewModel.ValidateAll();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "94B0", false);
            }
        }

        private void AddStaticValue()
        {
            try
            {
                wndCollectedValueTypeStatic window = new wndCollectedValueTypeStatic(true) { Owner = Window.GetWindow(this) };
                window.ShowDialog();

                if (window.DialogResult != true)
                    return;

                ViewModel.CollectedValues.Add(window.CollectedValue);
                lvwCollectedValues.SelectedItem = window.CollectedValue;
                lvwCollectedValues.FocusSelectedItem();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "F4C2", false);
            }
        }

        /// <summary>
        /// The cast in each case relies on the value's Type matching its runtime class. A mismatch
        /// throws InvalidCastException, and an unknown Type throws ArgumentOutOfRangeException; the
        /// catch below shows both. DialogResult is not checked, so any change comes only from what
        /// the dialog does with the instance it was handed.
        /// </summary>
        private void EditSelected()
        {
            try
            {
                if (!(lvwCollectedValues.SelectedItem is CollectedValue collectedValue))
                    return;

                switch (collectedValue.Type)
                {
                    case CollectedValueType.ActiveDirectory:
                        wndCollectedValueTypeActiveDirectory wndActiveDirectory = new wndCollectedValueTypeActiveDirectory((ActiveDirectoryCollectedValue)collectedValue, true) { Owner = Window.GetWindow(this) };
                        wndActiveDirectory.ShowDialog();
                        break;
                    case CollectedValueType.AzureActiveDirectory:
                        wndCollectedValueTypeAzureActiveDirectory wndAzureActiveDirectory = new wndCollectedValueTypeAzureActiveDirectory((AzureActiveDirectoryCollectedValue)collectedValue, true) { Owner = Window.GetWindow(this) };
                        wndAzureActiveDirectory.ShowDialog();
                        break;
                    case CollectedValueType.Local:
                        wndCollectedValueTypeLocal wndLocal = new wndCollectedValueTypeLocal((LocalCollectedValue)collectedValue, true) { Owner = Window.GetWindow(this) };
                        wndLocal.ShowDialog();
                        break;
                    case CollectedValueType.Static:
                        wndCollectedValueTypeStatic wndStatic = new wndCollectedValueTypeStatic((StaticCollectedValue)collectedValue, true) { Owner = Window.GetWindow(this) };
                        wndStatic.ShowDialog();
                        break;
                    default:
                        throw new ArgumentOutOfRangeException("Unbekannter Typ (33C0)");
                }

                lvwCollectedValues.FocusSelectedItem();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "BB22", false);
            }
        }

        /// <summary>
        /// Asks for confirmation first, and proceeds unless the answer is Cancel.
        /// RemoveAndUpdateSelectedItem then removes the selected entry from
        /// ViewModel.CollectedValues and moves the selection.
        /// </summary>
        private void DeleteSelectedItem()
        {
            try
            {
                if (lvwCollectedValues.SelectedItem == null)
                    return;

                if (MessageBoxHelper.ShowCentered(Properties.Resources.MessageBoxDeleteQuestionDescription, Properties.Resources.MessageBoxDeleteQuestionCaption, MessageBoxButton.OKCancel, MessageBoxImage.Question, Window.GetWindow(this)) == MessageBoxResult.Cancel)
                    return;

                lvwCollectedValues.RemoveAndUpdateSelectedItem(ViewModel.CollectedValues);
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "E31D", false);
            }
        }

        /// <summary>
        /// Used by DragEnter, DragOver and Drop. It rejects targets without data, an empty
        /// selection, a missing source item, and dropping an item onto itself.
        /// </summary>
        private bool IsDragDropValid(ListViewItem targetListViewItem, ListViewItem sourceListViewItem)
        {
            if (targetListViewItem?.DataContext == null || lvwCollectedValues?.SelectedItem == null || sourceListViewItem == null)
                return false;

            if (targetListViewItem == sourceListViewItem)
                return false;

            return true;
        }

        /// <summary>
        /// Clears both drop markers. Null is ignored so callers can pass a DataContext without
        /// checking it first.
        /// </summary>
        private static void ResetAdorner(Interfaces.IAdornerControl adornerControl)
        {
            if (adornerControl == null)
                return;

            adornerControl.IsBottomAdornerVisible = false;
            adornerControl.IsTopAdornerVisible = false;
        }

        /// <summary>
        /// Depends on the ListView template having a Border as its first visual child that wraps
        /// the ScrollViewer. With any other shape it returns null, and DragOver then skips
        /// auto-scrolling.
        /// </summary>
        private static ScrollViewer GetListViewScrollViewer(ListView listView)
        {
            if (!(VisualTreeHelper.GetChild(listView, 0) is Border border))
                return null;

            return border.Child as ScrollViewer;
        }

        /// <summary>
        /// Both branches leave the source item at targetIndex. Moving down, with [A,B,C,D] and A
        /// going from 0 to 2: removing gives [B,C,D], and inserting at 2 gives [B,C,A,D]. Moving
        /// up, with D going from 3 to 1: inserting first gives [A,D,B,C,D], and the old copy, now
        /// shifted one place, is removed at 4, giving [A,D,B,C].
        /// </summary>
        private void MoveItem(int sourceIndex, int targetIndex, CollectedValue sourceCollectedValue)
        {
            if (sourceIndex < targetIndex)
            {
                ViewModel.CollectedValues.RemoveAt(sourceIndex);
                ViewModel.CollectedValues.Insert(targetIndex, sourceCollectedValue);
            }
            else
            {
                int removeIndex = sourceIndex + 1;
                // Count smaller than sourceIndex + 1 means sourceIndex lies beyond the collection.
                // In that case the method returns before inserting, so no duplicate is left
                // behind.
                if (ViewModel.CollectedValues.Count < removeIndex)
                    return;

                ViewModel.CollectedValues.Insert(targetIndex, sourceCollectedValue);
                ViewModel.CollectedValues.RemoveAt(removeIndex);
            }
        }

        /// <summary>
        /// Positive steps move the selected item down and negative steps move it up. Indexes come
        /// from the ListView's Items and are applied to ViewModel.CollectedValues, so the list's
        /// order has to match the collection's.
        /// </summary>
        private void MoveItem(int steps)
        {
            CollectedValue selectedCollectedValue = (CollectedValue)lvwCollectedValues.SelectedItem;
            if (selectedCollectedValue == null)
                return;

            int sourceIndex = lvwCollectedValues.Items.IndexOf(selectedCollectedValue);
            int targetIndex = sourceIndex + steps;

            // Stops moves past either end. For example, with 3 items, index 2 plus 1 step gives 3,
            // which is greater than 2, so nothing happens.
            if ((targetIndex > lvwCollectedValues.Items.Count - 1) || (targetIndex < 0))
                return;

            MoveItem(sourceIndex, targetIndex, selectedCollectedValue);

            // The remove-and-insert in MoveItem drops the item from the selection, so it is
            // selected again here to keep it the current item.
            lvwCollectedValues.SelectedItem = selectedCollectedValue;
        }

        #endregion Private Methods

        #region Events

        /// <summary>
        /// Shows a marker on the side where MoveItem will place the item. Dragging upward (source
        /// below target) shows the top marker, because the item lands before the target. Dragging
        /// downward shows the bottom marker, because it lands after. Equal indexes change nothing.
        /// </summary>
        private void listViewItem_DragEnter(object sender, DragEventArgs e)
        {
            ListViewItem targetListViewItem = sender as ListViewItem;
            ListViewItem sourceListViewItem = lvwCollectedValues.Tag as ListViewItem;

            if (!IsDragDropValid(targetListViewItem, sourceListViewItem))
            {
                e.Effects = DragDropEffects.None;
            }
            else
            {
                e.Effects = DragDropEffects.Move;

                if (!(targetListViewItem.DataContext is Interfaces.IAdornerControl element))
                    return;

                int sourceIndex = lvwCollectedValues.ItemContainerGenerator.IndexFromContainer(sourceListViewItem);
                int targetIndex = lvwCollectedValues.ItemContainerGenerator.IndexFromContainer(targetListViewItem);

                if (sourceIndex > targetIndex)
                {
                    element.IsBottomAdornerVisible = false;
                    element.IsTopAdornerVisible = true;
                }
                else if (sourceIndex < targetIndex)
                {
                    element.IsTopAdornerVisible = false;
                    element.IsBottomAdornerVisible = true;
                }
            }

            e.Handled = true;
        }

        /// <summary>
        /// Clears the markers as the pointer leaves an item, so only the item currently under the
        /// pointer shows one.
        /// </summary>
        private void listViewItem_DragLeave(object sender, DragEventArgs e)
        {
            ResetAdorner((Interfaces.IAdornerControl)(sender as ListViewItem).DataContext);

            e.Handled = true;
        }

        /// <summary>
        /// Auto-scrolls while the pointer is within 10 units of the top or bottom edge. Each
        /// DragOver event moves VerticalOffset by one, kept within 0 and ScrollableHeight. For
        /// example, an offset of 5 near the bottom becomes 6, and an offset of 0 near the top stays
        /// 0.
        /// </summary>
        private void listViewItem_DragOver(object sender, DragEventArgs e)
        {
            ListViewItem targetListViewItem = sender as ListViewItem;
            if (targetListViewItem == null)
                return;

            ScrollViewer scrollViewer = GetListViewScrollViewer(lvwCollectedValues);
            if (scrollViewer != null)
            {
                Point dropPosition = e.GetPosition(scrollViewer);
                double shiftListView = 0;

                if ((scrollViewer.ActualHeight - dropPosition.Y) < 10)
                    shiftListView = 1;
                else if (dropPosition.Y < 10)
                    shiftListView = -1;

                if (shiftListView != 0)
                {
                    shiftListView += scrollViewer.VerticalOffset;

                    if (shiftListView < 0)
                        shiftListView = 0;
                    else if (shiftListView > scrollViewer.ScrollableHeight)
                        shiftListView = scrollViewer.ScrollableHeight;

                    scrollViewer.ScrollToVerticalOffset(shiftListView);
                }
            }

            // Re-evaluated on every move so the cursor shows whether a drop on the current item
            // would be accepted.
            if (lvwCollectedValues.Tag is ListViewItem sourceListViewItem)
                e.Effects = IsDragDropValid(targetListViewItem, sourceListViewItem) ? DragDropEffects.Move : DragDropEffects.None;
            else
                e.Effects = DragDropEffects.None;

            e.Handled = true;
        }

        /// <summary>
        /// Repeats the DragOver checks because a drop can arrive without them having passed. The
        /// source comes from the list's Tag, not from the drag data object.
        /// </summary>
        private void listViewItem_Drop(object sender, DragEventArgs e)
        {
            if (!(sender is ListViewItem targetListViewItem))
                return;

            if (!(lvwCollectedValues.Tag is ListViewItem sourceListViewItem))
                return;

            if (!IsDragDropValid(targetListViewItem, sourceListViewItem))
                return;

            if (!(targetListViewItem.DataContext is Interfaces.IAdornerControl))
                return;

            // Indexes are looked up from the bound items rather than the containers, because
            // MoveItem works on collection positions.
            CollectedValue sourceCollectedValue = (CollectedValue)sourceListViewItem.DataContext;
            CollectedValue targetCollectedValue = (CollectedValue)targetListViewItem.DataContext;

            int sourceIndex = lvwCollectedValues.Items.IndexOf(sourceCollectedValue);
            int targetIndex = lvwCollectedValues.Items.IndexOf(targetCollectedValue);

            MoveItem(sourceIndex, targetIndex, sourceCollectedValue);

            // Only the target's markers are cleared, since it is the one item DragEnter marked for
            // this drop.
            ResetAdorner(targetCollectedValue);

            e.Handled = true;
        }

        /// <summary>
        /// DragDrop.DoDragDrop blocks until the drop finishes or is cancelled. The data object only
        /// carries the Move operation; Drop reads the source item from the list's Tag instead.
        /// </summary>
        private void listViewItem_MouseMove(object sender, MouseEventArgs e)
        {
            if (e.LeftButton == MouseButtonState.Pressed)
            {
                ListViewItem source = sender as ListViewItem;
                if (source?.DataContext == null)
                    return;

                if (_isDraggingItem)
                    DragDrop.DoDragDrop(source, new DataObject("test", string.Empty), DragDropEffects.Move);
            }
        }

        /// <summary>
        /// Preview handling runs before the ListViewItem processes the click. This records the
        /// pressed item as the drag source even when selection does not change.
        /// </summary>
        private void listViewItem_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            if ((sender is ListViewItem source) && (source.DataContext != null))
            {
                lvwCollectedValues.Tag = sender;
                _isDraggingItem = true;
            }
        }

        private void listViewItem_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
            _isDraggingItem = false;
        }

        /// <summary>
        /// Selection also updates the Tag, so the drag source follows items selected by keyboard or
        /// code.
        /// </summary>
        private void listViewItem_Selected(object sender, RoutedEventArgs e)
        {
            lvwCollectedValues.Tag = e?.OriginalSource;
        }

        private void btnCreateLocalCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddLocalValue();
        }

        private void miCreateLocalCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddLocalValue();
        }

        private void btnCreateActiveDirectoryCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddActiveDirectoryValue();
        }

        private void btnCreateAzureActiveDirectoryCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddAzureActiveDirectoryValue();
        }

        private void miCreateActiveDirectoryCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddActiveDirectoryValue();
        }

        private void miCreateAzureActiveDirectoryCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddAzureActiveDirectoryValue();
        }

        private void btnCreateStaticCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddStaticValue();
        }

        private void miCreateStaticCollectedValue_Click(object sender, RoutedEventArgs e)
        {
            AddStaticValue();
        }

        private void lvwCollectedValues_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            EditSelected();
        }

        private void btnEdit_Click(object sender, RoutedEventArgs e)
        {
            EditSelected();
        }

        private void miEdit_Click(object sender, RoutedEventArgs e)
        {
            EditSelected();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            DeleteSelectedItem();
        }

        private void miDelete_Click(object sender, RoutedEventArgs e)
        {
            DeleteSelectedItem();
        }

        private void btnMoveDown_Click(object sender, RoutedEventArgs e)
        {
            MoveItem(1);
        }

        private void btnMoveUp_Click(object sender, RoutedEventArgs e)
        {
            MoveItem(-1);
        }

        /// <summary>
        /// Runs only on an explicit Yes. It replaces the whole CollectedValues reference with
        /// DefaultValues.COLLECTED_VALUES instead of editing the current entries.
        /// </summary>
        private void btnCollectDefaultValues_Click(object sender, RoutedEventArgs e)
        {
            if (MessageBoxHelper.ShowCentered(Properties.Resources.MessageBoxRestoreDefaultValuesDescription, Properties.Resources.MessageBoxRestoreDefaultValuesCaption, MessageBoxButton.YesNo, MessageBoxImage.Warning, Window.GetWindow(this)) == MessageBoxResult.No)
                return;

            ViewModel.CollectedValues = DefaultValues.COLLECTED_VALUES;
        }

        /// <summary>
        /// Return edits and Delete removes the selected item. e.Handled is never set, so the keys
        /// keep routing to the ListView afterwards.
        /// </summary>
        private void lvwCollectedValues_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            switch (e.Key)
            {
                case Key.Return:
                    EditSelected();
                    break;

                case Key.Delete:
                    DeleteSelectedItem();
                    break;

                    default:
                    break;
            }
        }

        #endregion Events
    }
}
