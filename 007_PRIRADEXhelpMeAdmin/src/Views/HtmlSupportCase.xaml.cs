/*
 * Code-behind for a WPF view that edits a support case form as a tree: the case holds textboxes,
 * textareas and dropdowns, dropdowns hold items, and each dropdown item holds its own nested
 * fields. Add, edit and delete commands come from keys, buttons and context menus and open modal
 * dialogs. Those commands keep the static id registry HtmlSupportCaseViewModel.UsedIds, and each
 * dropdown's UsedDropDownItemIds, in step with the tree. Drag and drop reorders or moves nodes;
 * the TreeView's Tag holds the container of the last selected node, and the drag handlers read the
 * drag source from it instead of from the drag data. Moves between parents ask for confirmation
 * and rename clashing ids, and adds, edits, deletes and cross-parent moves finish by re-running
 * the distribution profile validation on the root view model.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Interfaces;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.ViewModels.HtmlCreateSupportCaseModel;
using PRIRADEX.helpMe.Admin.Windows;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Interaction logic for HtmlSupportCase.xaml
    /// </summary>
    public partial class HtmlSupportCase
    {
        #region Dependency Properties

        /// <summary>
        /// ViewModel is the support case being edited; its HtmlItems are the top-level fields, and
        /// it is the object on which profile validation runs.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register("ViewModel", typeof(HtmlSupportCaseViewModel), typeof(HtmlSupportCase));
        /// <summary>
        /// Set in root_Loaded to a wrapper whose only entry is ViewModel, which gives the tree a
        /// single top-level node.
        /// </summary>
        public static readonly DependencyProperty RootNodeViewModelProperty = DependencyProperty.Register("RootNodeViewModel", typeof(HtmlSupportCaseWithRootNodeViewModel), typeof(HtmlSupportCase));
        /// <summary>
        /// Handed to the dropdown item dialog whenever an item is added or edited.
        /// </summary>
        public static readonly DependencyProperty DistributionProfilesViewModelProperty = DependencyProperty.Register("DistributionProfilesViewModel", typeof(DistributionProfilesViewModel), typeof(HtmlSupportCase));

        #endregion

        #region Public Properties

        public HtmlSupportCaseViewModel ViewModel
        {
            get { return (HtmlSupportCaseViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        public HtmlSupportCaseWithRootNodeViewModel RootNodeViewModel
        {
            get { return (HtmlSupportCaseWithRootNodeViewModel)GetValue(RootNodeViewModelProperty); }
            set { SetValue(RootNodeViewModelProperty, value); }
        }

        public DistributionProfilesViewModel DistributionProfilesViewModel
        {
            get { return (DistributionProfilesViewModel)GetValue(DistributionProfilesViewModelProperty); }
            set { SetValue(DistributionProfilesViewModelProperty, value); }
        }

        #endregion

        #region Constructors

        public HtmlSupportCase()
        {
            InitializeComponent();
        }

        #endregion

        #region Drag and Drop Methods

        /// <summary>
        /// Set on a left-button press when the stored container still matches the selection, and
        /// cleared on mouse-up; MouseMove starts a drag only while it is true.
        /// </summary>
        private bool _isDraggingItem = false;

        /// <summary>
        /// Shows where a drop would land by switching the top or bottom insertion adorner on the
        /// item under the pointer.
        /// </summary>
        private void treeViewItem_DragEnter(object sender, DragEventArgs e)
        {
            var targetTreeViewItem = sender as TreeViewItem;
            var sourceTreeViewItem = tvwHtmlItems.Tag as TreeViewItem;
            
            if (!IsDragDropValid(targetTreeViewItem, sourceTreeViewItem))
            {
                e.Effects = DragDropEffects.None;
            }
            else
            {
                e.Effects = DragDropEffects.Move;

                // Finds the source's nearest enclosing TreeViewItem. If the upward walk reaches
                // the TreeView first, the source is the top-level case node, which cannot be
                // moved.
                if (!(GetVisualParentByType(sourceTreeViewItem, typeof(TreeViewItem), typeof(TreeView)) is TreeViewItem parentSourceItem))
                {
                    e.Effects = DragDropEffects.None;
                    return;
                }

                if (!(targetTreeViewItem.DataContext is IAdornerControl targetItem))
                {
                    return;
                }

                // Among siblings, the adorner side follows the drag direction. A source below the
                // target (higher index) marks the target's top edge, and a source above marks its
                // bottom edge. These are the places where the later Move calls put it. Equal
                // indices leave the adorners unchanged.
                if (AreParentsTheSame((IParentService)sourceTreeViewItem.DataContext, (IParentService)targetTreeViewItem.DataContext))
                {
                    // Both indices are read from the source parent's generator, which works here
                    // because source and target share that parent.
                    var parentSourceIndex = parentSourceItem.ItemContainerGenerator.IndexFromContainer(sourceTreeViewItem);
                    var targetIndex = parentSourceItem.ItemContainerGenerator.IndexFromContainer(targetTreeViewItem);
                    if (parentSourceIndex > targetIndex)
                    {
                        targetItem.IsBottomAdornerVisible = false;
                        targetItem.IsTopAdornerVisible = true;
                    }
                    else if (parentSourceIndex < targetIndex)
                    {
                        targetItem.IsTopAdornerVisible = false;
                        targetItem.IsBottomAdornerVisible = true;
                    }
                }
                else
                {
                    // Adorner anzeigen wo Item eingefügt wird
                    targetItem.IsBottomAdornerVisible = true;
                }
            }

            // Marks the routed event handled so it does not bubble on to the handlers of enclosing
            // tree items.
            e.Handled = true;
        }

        private void treeViewItem_DragLeave(object sender, DragEventArgs e)
        {
            // Clears both insertion markers when the pointer leaves an item; ResetAdorner ignores
            // a null DataContext.
            ResetAdorner((IAdornerControl)(sender as TreeViewItem).DataContext);

            e.Handled = true;
        }

        /// <summary>
        /// Scrolls the tree while dragging near its edges, then re-evaluates whether the item under
        /// the pointer accepts the drop.
        /// </summary>
        private void treeViewItem_DragOver(object sender, DragEventArgs e)
        {
            var targetTreeViewItem = sender as TreeViewItem;
            var scrollViewer = GetTreeViewScrollViewer(tvwHtmlItems);
            if (scrollViewer != null)
            {
                var mousePos = e.GetPosition(scrollViewer);
                double scrollSpeed = 0;
                // Within 20 units of the bottom edge the tree scrolls down by 20, and within 20
                // units of the top edge it scrolls up by 20. Anywhere else it does not scroll.
                if (scrollViewer.ViewportHeight - mousePos.Y < 20)
                {
                    scrollSpeed = +20;
                }
                else if (mousePos.Y < 20)
                {
                    scrollSpeed = -20;
                }
                if (scrollSpeed != 0)
                {
                    // From here the variable holds the absolute target offset, clamped to
                    // 0..ScrollableHeight. Example: VerticalOffset 100 with the pointer 10 units
                    // below the top gives 80. VerticalOffset 5 gives -15, which is clamped to 0.
                    scrollSpeed += scrollViewer.VerticalOffset;

                    if (scrollSpeed < 0)
                    {
                        scrollSpeed = 0;
                    }
                    else if (scrollSpeed > scrollViewer.ScrollableHeight)
                    {
                        scrollSpeed = scrollViewer.ScrollableHeight;
                    }

                    scrollViewer.ScrollToVerticalOffset(scrollSpeed);
                }
            }

            var sourceTreeViewItem = tvwHtmlItems.Tag as TreeViewItem;

            // Re-evaluated on every move, so the cursor reflects whichever item is currently under
            // the pointer.
            if (!IsDragDropValid(targetTreeViewItem, sourceTreeViewItem))
            {
                e.Effects = DragDropEffects.None;
            }
            else
            {
                e.Effects = DragDropEffects.Move;
            }

            e.Handled = true;
        }

        /// <summary>
        /// Completes a drag by moving the source node relative to the item it was dropped on.
        /// </summary>
        private void treeViewItem_Drop(object sender, DragEventArgs e)
        {
            var targetTreeViewItem = sender as TreeViewItem;
            if (targetTreeViewItem == null)
            {
                return;
            }
            var sourceTreeViewItem = tvwHtmlItems.Tag as TreeViewItem;
            // The rules from DragEnter and DragOver are applied again before anything in the tree
            // changes.
            if (sourceTreeViewItem == null || !IsDragDropValid(targetTreeViewItem, sourceTreeViewItem))
            {
                return;
            }

            if (!(targetTreeViewItem.DataContext is IAdornerControl targetItem))
            {
                return;
            }

            // Clears the insertion marker before the tree is rearranged.
            ResetAdorner(targetItem);

            var targetContainer = targetTreeViewItem.DataContext;
            var sourceContainer = sourceTreeViewItem.DataContext;
            
            // Dropdown items can only land on dropdowns or other dropdown items, as enforced by
            // IsDragDropValid, so they take their own path. Every other source is a field.
            if (sourceContainer is HtmlDropdownItemViewModel sourceDropDownItem)
            {
                ChangeDropDownItemPosition(sourceDropDownItem, (IParentService)targetContainer);
            }
            else
            {
                ChangeBaseHtmlItemPosition((BaseHtmlItemViewModel)sourceContainer, (IParentService)targetContainer);
            }
            e.Handled = true;
        }

        /// <summary>
        /// Starts a drag from the selected node while the left button is held and a press armed
        /// _isDraggingItem.
        /// </summary>
        private void treeViewItem_MouseMove(object sender, MouseEventArgs e)
        {
            if (e.LeftButton == MouseButtonState.Pressed)
            {
                var container = tvwHtmlItems.Tag as TreeViewItem;
                // The case node itself is never dragged.
                if (container?.DataContext == null || container.DataContext is HtmlSupportCaseViewModel)
                {
                    return;
                }

                if (_isDraggingItem)
                {
                    // DoDragDrop runs until the drop ends. The data object carries only a
                    // placeholder, because the handlers take the source from tvwHtmlItems.Tag.
                    DragDrop.DoDragDrop(container, new DataObject("test", string.Empty), DragDropEffects.Move);
                }
            }
        }

        private void treeViewItem_PreviewMouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            var containerItem = tvwHtmlItems.Tag as TreeViewItem;
            if (containerItem?.DataContext == null)
            {
                return;
            }
            // Arms dragging only when the container stored in Tag still holds the current
            // SelectedItem, so the stored drag source matches the selection.
            _isDraggingItem = containerItem.DataContext == tvwHtmlItems.SelectedItem;
        }

        private void treeViewItem_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
            _isDraggingItem = false;
        }

        private void treeViewItem_Selected(object sender, RoutedEventArgs e)
        {
            // Selected bubbles, so OriginalSource is the innermost TreeViewItem that actually
            // became selected. Storing it in Tag gives later handlers the source container.
            tvwHtmlItems.Tag = e.OriginalSource;
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// The item's current id is taken out of the registries before the dialog opens and put
        /// back afterwards, so that id is free while the dialog runs.
        /// </summary>
        private void EditSelectedItem(object selected)
        {
            try
            {
                if (selected is HtmlDropdownItemViewModel ddi)
                {
                    // Dropdown item ids are tracked per dropdown in the parent's
                    // UsedDropDownItemIds, separately from the case-wide UsedIds.
                    string dropDownId = ddi.Id;

                    var dropdown = (HtmlDropdownViewModel)ddi.Parent;
                    dropdown.UsedDropDownItemIds.Remove(dropDownId);

                    var dlg = new wndHtmlDropdownItem(ddi, DistributionProfilesViewModel)
                              {
                                  Owner = Window.GetWindow(this)
                              };
                    dlg.ShowDialog();

                    // On OK the possibly changed id is recorded, and on cancel or close the old id
                    // goes back. Example: editing "a" to "b" and pressing OK leaves "b" in the
                    // set, while cancelling restores "a".
                    dropdown.UsedDropDownItemIds.Add(dlg.DialogResult.GetValueOrDefault() ? dlg.HtmlDropdownItem.Id : dropDownId);
                }
                else if (selected is HtmlDropdownViewModel dd)
                {
                    string dropdownId = dd.Id;
                    // UsedIds maps each id to the list of items carrying it. The item is taken out
                    // of its list, and the key is dropped once no item uses it.
                    HtmlSupportCaseViewModel.UsedIds[dropdownId].Remove(dd);
                    if (!HtmlSupportCaseViewModel.UsedIds[dropdownId].Any())
                    {
                        HtmlSupportCaseViewModel.UsedIds.Remove(dropdownId);
                    }

                    var dlg = new wndHtmlDropdown(dd)
                              {
                                  Owner = Window.GetWindow(this)
                              };
                    dlg.ShowDialog();

                    // Re-registered under whatever id the dialog's object holds after closing,
                    // whatever the dialog result. An id that other items already use gains another
                    // entry in its list.
                    if (HtmlSupportCaseViewModel.UsedIds.ContainsKey(dlg.Dropdown.Id))
                    {
                        HtmlSupportCaseViewModel.UsedIds[dlg.Dropdown.Id].Add(dlg.Dropdown);
                    }
                    else
                    {
                        HtmlSupportCaseViewModel.UsedIds.Add(dlg.Dropdown.Id, new System.Collections.Generic.List<BaseHtmlItemViewModel> { dlg.Dropdown });
                    }
                }
                else if (selected is HtmlTextareaViewModel ta)
                {
                    // Same unregister, edit and re-register sequence as for dropdowns, applied to
                    // a textarea.
                    string textareaId = ta.Id;
                    HtmlSupportCaseViewModel.UsedIds[textareaId].Remove(ta);
                    if (!HtmlSupportCaseViewModel.UsedIds[textareaId].Any())
                    {
                        HtmlSupportCaseViewModel.UsedIds.Remove(textareaId);
                    }

                    var dlg = new wndHtmlTextarea(ta)
                              {
                                  Owner = Window.GetWindow(this)
                              };
                    dlg.ShowDialog();

                    if (HtmlSupportCaseViewModel.UsedIds.ContainsKey(dlg.Textarea.Id))
                    {
                        HtmlSupportCaseViewModel.UsedIds[dlg.Textarea.Id].Add(dlg.Textarea);
                    }
                    else
                    {
                        HtmlSupportCaseViewModel.UsedIds.Add(dlg.Textarea.Id, new System.Collections.Generic.List<BaseHtmlItemViewModel> { dlg.Textarea });
                    }
                }
                else if (selected is HtmlTextboxViewModel tb)
                {
                    // Same sequence again for a textbox.
                    string textboxId = tb.Id;
                    HtmlSupportCaseViewModel.UsedIds[textboxId].Remove(tb);
                    if (!HtmlSupportCaseViewModel.UsedIds[textboxId].Any())
                    {
                        HtmlSupportCaseViewModel.UsedIds.Remove(textboxId);
                    }

                    var dlg = new wndHtmlTextbox(tb)
                              {
                                  Owner = Window.GetWindow(this)
                              };
                    dlg.ShowDialog();

                    if (HtmlSupportCaseViewModel.UsedIds.ContainsKey(dlg.Textbox.Id))
                    {
                        HtmlSupportCaseViewModel.UsedIds[dlg.Textbox.Id].Add(dlg.Textbox);
                    }
                    else
                    {
                        HtmlSupportCaseViewModel.UsedIds.Add(dlg.Textbox.Id, new System.Collections.Generic.List<BaseHtmlItemViewModel> { dlg.Textbox });
                    }
                }

                // The edit paths end by returning focus to the tree and re-checking the profile
                // constellation, since an edit can change which profiles are used.
                tvwHtmlItems.Focus();
                ValidateDistributionProfileConstellation();
            }
            catch (Exception ex)
            {
                // Errors from the dialogs or registry updates are shown through ErrorDialog with a
                // per-method code instead of escaping the event handler.
                Controls.ErrorDialog.ShowError(ex, "7892", false);
            }
        }

        /// <summary>
        /// Opens the dropdown item dialog for a new item and, on OK, attaches it under the given
        /// dropdown.
        /// </summary>
        private void AddDropdownItem(HtmlDropdownViewModel dropDown)
        {
            try
            {
                // Null arrives when the calling menu or button supplied no dropdown.
                if (dropDown is null)
                {
                    return;
                }

                var dlg = new wndHtmlDropdownItem(dropDown, DistributionProfilesViewModel)
                          {
                              Owner = Window.GetWindow(this)
                          };
                dlg.ShowDialog();

                if (dlg.DialogResult == true)
                {
                    // The parent is set and the id is registered in the dropdown's own set before
                    // the item is added to Items.
                    dlg.HtmlDropdownItem.Parent = dropDown;
                    dropDown.UsedDropDownItemIds.Add(dlg.HtmlDropdownItem.Id);
                    dropDown.Items.Add(dlg.HtmlDropdownItem);
                    // Expanding the dropdown and selecting the new item makes it visible and the
                    // current selection.
                    dropDown.IsExpandedInTreeView = true;
                    dlg.HtmlDropdownItem.IsSelectedInTreeView = true;
                }

                tvwHtmlItems.Focus();
                ValidateDistributionProfileConstellation();
            }
            catch (Exception ex)
            {
                Controls.ErrorDialog.ShowError(ex, "BE03", false);
            }
        }

        /// <summary>
        /// itemList is the collection the new field goes into (the case's HtmlItems or a dropdown
        /// item's Fields), and parent is its owner, which is handed to the dialog.
        /// </summary>
        private void AddTextBox(NotifyPropertyChangedObservableCollection<BaseHtmlItemViewModel> itemList, IParentService parent)
        {
            try
            {
                var dlg = new wndHtmlTextbox(parent)
                          {
                              Owner = Window.GetWindow(this)
                          };
                dlg.ShowDialog();

                if (dlg.DialogResult == true)
                {
                    // Registers the new id in UsedIds, either appending to the list of an existing
                    // key or creating a one-entry list.
                    if (HtmlSupportCaseViewModel.UsedIds.ContainsKey(dlg.Textbox.Id))
                    {
                        HtmlSupportCaseViewModel.UsedIds[dlg.Textbox.Id].Add(dlg.Textbox);
                    }
                    else
                    {
                        HtmlSupportCaseViewModel.UsedIds.Add(dlg.Textbox.Id, new System.Collections.Generic.List<BaseHtmlItemViewModel> { dlg.Textbox });
                    }
                    itemList.Add(dlg.Textbox);
                    dlg.Textbox.IsSelectedInTreeView = true;
                    // Opens the owning node so the newly selected field is visible.
                    dlg.Textbox.ExpandParent();
                }

                tvwHtmlItems.Focus();
                ValidateDistributionProfileConstellation();
            }
            catch (Exception ex)
            {
                Controls.ErrorDialog.ShowError(ex, "9F7B", false);
            }
        }

        /// <summary>
        /// Same flow as AddTextBox for a textarea: dialog, registration on OK, insertion, selection
        /// and revalidation.
        /// </summary>
        private void AddTextArea(NotifyPropertyChangedObservableCollection<BaseHtmlItemViewModel> itemList, IParentService parent)
        {
            try
            {
                var dlg = new wndHtmlTextarea(parent)
                          {
                              Owner = Window.GetWindow(this)
                          };
                dlg.ShowDialog();

                if (dlg.DialogResult == true)
                {
                    if (HtmlSupportCaseViewModel.UsedIds.ContainsKey(dlg.Textarea.Id))
                    {
                        HtmlSupportCaseViewModel.UsedIds[dlg.Textarea.Id].Add(dlg.Textarea);
                    }
                    else
                    {
                        HtmlSupportCaseViewModel.UsedIds.Add(dlg.Textarea.Id, new System.Collections.Generic.List<BaseHtmlItemViewModel> { dlg.Textarea });
                    }
                    itemList.Add(dlg.Textarea);
                    dlg.Textarea.IsSelectedInTreeView = true;
                    dlg.Textarea.ExpandParent();
                }

                tvwHtmlItems.Focus();
                ValidateDistributionProfileConstellation();
            }
            catch (Exception ex)
            {
                Controls.ErrorDialog.ShowError(ex, "1362", false);
            }
        }

        /// <summary>
        /// Same flow for a dropdown, except that the dropdown is added to the list before its id is
        /// registered, and ValidateItems runs on it afterwards.
        /// </summary>
        private void AddDropdown(NotifyPropertyChangedObservableCollection<BaseHtmlItemViewModel> itemList, IParentService parent)
        {
            try
            {
                var dlg = new wndHtmlDropdown(parent)
                          {
                              Owner = Window.GetWindow(this)
                          };
                dlg.ShowDialog();

                if (dlg.DialogResult == true)
                {
                    itemList.Add(dlg.Dropdown);
                    if (HtmlSupportCaseViewModel.UsedIds.ContainsKey(dlg.Dropdown.Id))
                    {
                        HtmlSupportCaseViewModel.UsedIds[dlg.Dropdown.Id].Add(dlg.Dropdown);
                    }
                    else
                    {
                        HtmlSupportCaseViewModel.UsedIds.Add(dlg.Dropdown.Id, new System.Collections.Generic.List<BaseHtmlItemViewModel> { dlg.Dropdown });
                    }
                    dlg.Dropdown.ValidateItems();
                    dlg.Dropdown.IsSelectedInTreeView = true;
                    dlg.Dropdown.ExpandParent();
                }

                tvwHtmlItems.Focus();
                ValidateDistributionProfileConstellation();
            }
            catch (Exception ex)
            {
                Controls.ErrorDialog.ShowError(ex, "0870", false);
            }
        }

        /// <summary>
        /// Deletes a node after an OK/Cancel confirmation, then selects its parent. The case root
        /// is never deleted.
        /// </summary>
        private void DeleteItem(IParentService item)
        {
            if (item is null || item is HtmlSupportCaseViewModel)
            {
                return;
            }

            if (MessageBoxHelper.ShowCentered(Properties.Resources.MessageBoxDeleteQuestionDescription, Properties.Resources.MessageBoxDeleteQuestionCaption, MessageBoxButton.OKCancel, MessageBoxImage.Question, Window.GetWindow(this)) == MessageBoxResult.Cancel)
            {
                return;
            }

            var parent = item.Parent;
            // A dropdown's error state is cleared on its parent before removal, so the parent
            // keeps no error flag for a child that is gone.
            if (item is HtmlDropdownViewModel drop)
            {
                parent.SetErrorState(drop, false);
            }
            
            // RemoveChild on the owner takes the node out of the tree; the parent is then selected
            // so the tree keeps a selection.
            parent.RemoveChild(item);

            ((ITreeViewSelectable)parent).IsSelectedInTreeView = true;
            tvwHtmlItems.Focus();
            ValidateDistributionProfileConstellation();
        }

        /// <summary>
        /// Climbs the visual tree from item's parent until it meets an instance of type or of
        /// stopType, or runs out of parents. Only a type match is returned, and hitting stopType or
        /// the top yields null. Example: from a nested TreeViewItem it returns the enclosing
        /// TreeViewItem, while from the top-level item it reaches the TreeView and returns null.
        /// </summary>
        private static DependencyObject GetVisualParentByType(DependencyObject item, Type type, Type stopType)
        {
            if (item is null)
            {
                return null;
            }

            var parent = VisualTreeHelper.GetParent(item);

            while (parent is not null && !type.IsInstanceOfType(parent) && !stopType.IsInstanceOfType(parent))
            {
                parent = VisualTreeHelper.GetParent(parent);
            }

            return !type.IsInstanceOfType(parent) ? null : parent;
        }

        /// <summary>
        /// Collects the drop rules used by DragEnter, DragOver and Drop. There must be a selection,
        /// a source and a target with data, the target must not be the source, and the target must
        /// not lie inside the source.
        /// </summary>
        private bool IsDragDropValid(TreeViewItem targetTreeViewItem, TreeViewItem sourceTreeViewItem)
        {
            if (targetTreeViewItem is null || tvwHtmlItems.SelectedItem is null || targetTreeViewItem.DataContext is null || sourceTreeViewItem is null)
            {
                return false;
            }

            if (targetTreeViewItem == sourceTreeViewItem)
            {
                return false;
            }

            // Blocks dropping a node onto its own descendants; both DataContexts are treated as
            // IParentService.
            if (IsSourceParentOfTarget((IParentService)sourceTreeViewItem.DataContext, (IParentService)targetTreeViewItem.DataContext))
            {
                return false;
            }

            // A dropdown item may land only on a dropdown or another dropdown item. Any other
            // source must be a field, or the case itself, which MouseMove never drags.
            if (sourceTreeViewItem.DataContext is HtmlDropdownItemViewModel)
            {
                if (!(targetTreeViewItem.DataContext is HtmlDropdownViewModel) && !(targetTreeViewItem.DataContext is HtmlDropdownItemViewModel))
                {
                    return false;
                }
            }
            else if (!(sourceTreeViewItem.DataContext is BaseHtmlItemViewModel) && !(sourceTreeViewItem.DataContext is HtmlSupportCaseViewModel))
            {
                return false;
            }

            return true;
        }

        private static bool IsSourceParentOfTarget(IParentService source, IParentService target)
        {
            if (target.Parent is null)
            {
                return false;
            }

            return source == target.Parent || IsSourceParentOfTarget(source, target.Parent);
        }

        /// <summary>
        /// Relies on the TreeView template's first visual child being a Border whose Child is the
        /// ScrollViewer. With any other template this returns null and DragOver skips
        /// auto-scrolling.
        /// </summary>
        private static ScrollViewer GetTreeViewScrollViewer(TreeView treeView)
        {
            ScrollViewer scrollViewer = null;
            if (VisualTreeHelper.GetChild(treeView, 0) is Border viewBorder)
            {
                scrollViewer = viewBorder.Child as ScrollViewer;
            }
            return scrollViewer;
        }

        /// <summary>
        /// True when both are non-null and share the same Parent reference; two nodes that both
        /// have a null Parent also count as siblings.
        /// </summary>
        private static bool AreParentsTheSame(IParentService firstItem, IParentService secondItem)
        {
            return secondItem is not null && firstItem is not null && firstItem.Parent == secondItem.Parent;
        }

        /// <summary>
        /// Hides both insertion markers of an item; a null item is ignored.
        /// </summary>
        private static void ResetAdorner(IAdornerControl adornerControl)
        {
            if (adornerControl is null)
            {
                return;
            }

            adornerControl.IsBottomAdornerVisible = false;
            adornerControl.IsTopAdornerVisible = false;
        }

        /// <summary>
        /// Moves a dropdown item either within its dropdown or into another dropdown, placing it
        /// relative to the target.
        /// </summary>
        private void ChangeDropDownItemPosition(HtmlDropdownItemViewModel sourceObject, IParentService targetObject)
        {
            var sourceParent = sourceObject.Parent as HtmlDropdownViewModel;

            HtmlDropdownViewModel targetParent;
            int newIndex;
            // Dropped on an item, the position is that item's index in its dropdown.
            if (targetObject is HtmlDropdownItemViewModel ddi)
            {
                targetParent = targetObject.Parent as HtmlDropdownViewModel;
                newIndex = targetParent.Items.IndexOf(ddi);
            }
            else
            {
                targetParent = targetObject as HtmlDropdownViewModel;
                // Dropped on a dropdown itself, the item goes to the first position.
                newIndex = 0;
            }

            if (targetParent != sourceParent)
            {
                // Moving to another dropdown can rename ids, so the user is warned first, and only
                // an explicit OK continues.
                var result = AskUserToContinue();
                if (result != true)
                {
                    return;
                }

                // Item ids must be unique within a dropdown. A clash with the target's set gets a
                // new id from IdHelper, and the item is flagged as automatically renamed.
                if (targetParent.UsedDropDownItemIds.Contains(sourceObject.Id))
                {
                    sourceObject.Id = IdHelper.GenerateUnusedId(sourceObject.Id, targetParent.UsedDropDownItemIds);
                    sourceObject.IsAutomaticlyRenamed = true;
                }

                sourceParent.RemoveChild(sourceObject);
                // Dropped on an item, the new item goes right after it. Example: a target at index
                // 2 puts the moved item at 3. Dropped on the dropdown, it goes to index 0.
                targetParent.InsertChild(newIndex + (targetParent.Items.Any() && targetObject is HtmlDropdownItemViewModel ? 1 : 0), sourceObject);

                targetParent.IsExpandedInTreeView = true;

                // The moved item's nested fields are checked against the case-wide UsedIds and
                // renamed where their ids are not allowed.
                ValidateAndRenameAllChilds(sourceObject.Fields);

                ValidateDistributionProfileConstellation();
            }
            else
            {
                int sourceIndex = targetParent.Items.IndexOf(sourceObject);
                // Move shifts the other items. Example: from 4 to a target at 1 the item lands at
                // 1, above the target. From 1 to a target at 3 it lands at 3, below the target.
                // This matches the adorner shown in DragEnter.
                targetParent.Items.Move(sourceIndex, newIndex);
            }
        }

        /// <summary>
        /// Moves a field (textbox, textarea or dropdown) within its container or into another one,
        /// i.e. the case root or a dropdown item's Fields.
        /// </summary>
        private void ChangeBaseHtmlItemPosition(BaseHtmlItemViewModel sourceObject, IParentService targetObject)
        {
            if (sourceObject is null || targetObject is null)
            {
                return;
            }

            var sourceParent = sourceObject.Parent;
            if (sourceObject is HtmlDropdownViewModel sourceDropDown)
            {
                // A dropped dropdown's error flag is cleared on its old parent first. It is
                // restored at the end on its current parent, or straight away if the user cancels.
                sourceDropDown.Parent.SetErrorState(sourceDropDown, false);
            }
            
            int targetIndex = 0;
            var isDropOnTop = false;
            IParentService targetParent;
            // The case root and dropdown items are containers, so dropping on them inserts at the
            // top. Dropping on any other node treats it as a sibling, and its parent becomes the
            // container.
            if (targetObject is HtmlSupportCaseViewModel || targetObject is HtmlDropdownItemViewModel)
            {
                targetParent = targetObject;
                isDropOnTop = true;
            }
            else
            {
                targetParent = targetObject.Parent;
            }

            // Same container: Move repositions the field in place, and no renaming or revalidation
            // runs.
            if (sourceParent == targetParent)
            {
                int newSourceIndex;
                if (sourceParent is HtmlSupportCaseViewModel sourceMedia)
                {
                    newSourceIndex = sourceMedia.HtmlItems.IndexOf(sourceObject);
                    if (!isDropOnTop)
                    {
                        targetIndex = sourceMedia.HtmlItems.IndexOf((BaseHtmlItemViewModel)targetObject);
                    }
                    // Example: Move(4, 1) puts the field at 1, above the target, and Move(1, 3)
                    // puts it at 3, below the target. Dropping on its own container gives
                    // targetIndex 0.
                    sourceMedia.HtmlItems.Move(newSourceIndex, targetIndex);
                }
                else if (sourceParent is HtmlDropdownItemViewModel sourceDropDownItem)
                {
                    newSourceIndex = sourceDropDownItem.Fields.IndexOf(sourceObject);
                    if (!isDropOnTop)
                    {
                        targetIndex = sourceDropDownItem.Fields.IndexOf((BaseHtmlItemViewModel)targetObject);
                    }
                    sourceDropDownItem.Fields.Move(newSourceIndex, targetIndex);
                }
            }
            else
            {
                // Without confirmation nothing moves, and only the dropdown's error flag is put
                // back.
                if (AskUserToContinue() != true)
                {
                    if (sourceObject is HtmlDropdownViewModel movedDropDown)
                    {
                        sourceParent.SetErrorState(movedDropDown, movedDropDown.HasValidationError);
                    }
                    return;
                }

                var targetMediaObject = targetParent as HtmlSupportCaseViewModel;
                if (targetMediaObject is not null)
                {
                    var sourceDropDownObject = sourceParent as HtmlDropdownItemViewModel;

                    if (!isDropOnTop)
                    {
                        targetIndex = targetMediaObject.HtmlItems.IndexOf((BaseHtmlItemViewModel)targetObject);
                    }

                    // Insert goes right after the target sibling, or at 0 when dropped on the case
                    // root. Example: a target at index 2 inserts at 3.
                    targetMediaObject.HtmlItems.Insert(targetIndex + (targetMediaObject.HtmlItems.Any() && !(targetObject is HtmlSupportCaseViewModel) ? 1 : 0), sourceObject);
                    sourceObject.Parent = targetMediaObject;
                    targetMediaObject.IsExpandedInTreeView = true;
                    // Parents differ and the target is the root, so the field is taken out of the
                    // dropdown item's Fields it came from. Inserting first and removing second is
                    // fine because the two collections are different.
                    sourceDropDownObject.Fields.Remove(sourceObject);
                }
                else
                {
                    var targetDropDownObject = targetParent as HtmlDropdownItemViewModel;
                    if (targetDropDownObject is not null)
                    {
                        if (!isDropOnTop)
                        {
                            targetIndex = targetDropDownObject.Fields.IndexOf((BaseHtmlItemViewModel)targetObject);
                        }

                        // Same placement rule inside a dropdown item: right after a target
                        // sibling, or at 0 when dropped on the dropdown item itself.
                        targetDropDownObject.Fields.Insert(targetIndex + (targetDropDownObject.Fields.Any() && !(targetObject is HtmlDropdownItemViewModel) ? 1 : 0), sourceObject);
                        targetDropDownObject.IsExpandedInTreeView = true;
                        sourceObject.Parent = targetDropDownObject;

                        if (sourceParent is HtmlDropdownItemViewModel sourceDropDownItemViewModel)
                        {
                            sourceDropDownItemViewModel.Fields.Remove(sourceObject);
                        }
                        else if (sourceParent is HtmlSupportCaseViewModel sourceMediaViewModel)
                        {
                            sourceMediaViewModel.HtmlItems.Remove(sourceObject);
                        }
                    }
                }

                // The moved field is wrapped in a one-element collection so the shared recursive
                // check covers it and, for a dropdown, all fields nested below it.
                ValidateAndRenameAllChilds(new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> { sourceObject });

                ValidateDistributionProfileConstellation();
            }

            // Re-applies the dropdown's current validation error to its parent, which is the new
            // parent after a move.
            if (sourceObject is HtmlDropdownViewModel dd)
            {
                dd.Parent.SetErrorState(dd, dd.HasValidationError);
            }
        }

        /// <summary>
        /// Shows the warning about automatic renaming and returns its DialogResult. This is null
        /// when the dialog closes without setting a result, and callers proceed only on true.
        /// </summary>
        private bool? AskUserToContinue()
        {
            var dlg = new wndWarningPreAutomaticRename()
                      {
                          Owner = Window.GetWindow(this)
                      };
            dlg.ShowDialog();

            return dlg.DialogResult;
        }

        #endregion

        #region Event Handler

        private void root_Loaded(object sender, RoutedEventArgs e)
        {
            // The view model is wrapped in a one-entry collection so the tree shows the case as
            // its single top-level node.
            RootNodeViewModel = new HtmlSupportCaseWithRootNodeViewModel(new ObservableCollection<HtmlSupportCaseViewModel> { ViewModel });
        }

        /// <summary>
        /// Selects the case node once the tree is loaded, so SelectedItem-based buttons and menus
        /// have a target from the start.
        /// </summary>
        private void tvwHtmlItems_Loaded(object sender, RoutedEventArgs e)
        {
            (tvwHtmlItems.ItemContainerGenerator.ContainerFromIndex(0) as TreeViewItem).IsSelected = true;
        }

        private void tvwHtmlItems_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            switch (e.Key)
            {
                case Key.Return:
                    {
                        // `is var item` always matches, so the condition is just a null check that
                        // also names the variable.
                        if (tvwHtmlItems.SelectedItem is var item && item is null)
                        {
                            return;
                        }

                        // Return edits the selected node.
                        EditSelectedItem(item);
                        break;
                    }
                case Key.Delete:
                    {
                        if (tvwHtmlItems.SelectedItem is var item && item is null)
                        {
                            return;
                        }

                        // Delete removes the selected node; DeleteItem itself rejects the case
                        // root.
                        DeleteItem((IParentService)item);
                        break;
                    }
            }
        }

        /// <summary>
        /// Context menu entries act on the node whose menu was opened, via the sender's
        /// DataContext, while the buttons act on tvwHtmlItems.SelectedItem.
        /// </summary>
        private void ctmEdit_Click(object sender, RoutedEventArgs e)
        {
            if (!(sender is FrameworkElement element))
            {
                return;
            }

            EditSelectedItem(element.DataContext);
        }

        private void btnEdit_Click(object sender, RoutedEventArgs e)
        {
            if (!(tvwHtmlItems is null))
            {
                EditSelectedItem(tvwHtmlItems.SelectedItem);
            }
        }

        private void tvwHtmlItems_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            // A double-click edits the current selection rather than the element under the
            // pointer.
            e.Handled = true;
            var container = tvwHtmlItems.SelectedItem;
            if (container is not null)
            {
                EditSelectedItem(container);
            }
        }

        private void ctmDropDownAddChild_Click(object sender, RoutedEventArgs e)
        {
            if (!(sender is FrameworkElement element))
            {
                return;
            }

            AddDropdownItem((HtmlDropdownViewModel)element.DataContext);
        }

        private void btnAddDropdownItem_Click(object sender, RoutedEventArgs e)
        {
            // The button treats the selected node as the dropdown that receives the new item.
            var selected = (HtmlDropdownViewModel)tvwHtmlItems.SelectedItem;
            AddDropdownItem(selected);
        }

        private void ctmAddTextbox_Click(object sender, RoutedEventArgs e)
        {
            if (!(sender is FrameworkElement element))
            {
                return;
            }

            // This menu belongs to dropdown items, so the new field goes into that item's Fields
            // with the item as parent.
            var context = (HtmlDropdownItemViewModel)element.DataContext;

            if (context != null)
            {
                AddTextBox(context.Fields, context);
            }
        }

        private void ctmAddTextarea_Click(object sender, RoutedEventArgs e)
        {
            if (!(sender is FrameworkElement element))
            {
                return;
            }

            var context = (HtmlDropdownItemViewModel)element.DataContext;

            if (context != null)
            {
                AddTextArea(context.Fields, context);
            }
        }

        private void ctmAddDropdown_Click(object sender, RoutedEventArgs e)
        {
            if (!(sender is FrameworkElement element))
            {
                return;
            }

            var context = (HtmlDropdownItemViewModel)element.DataContext;

            if (context != null)
            {
                AddDropdown(context.Fields, context);
            }
        }

        private void ctmAddTextboxMenu_Click(object sender, RoutedEventArgs e)
        {
            // Main menu variant: a selected dropdown item receives the field, and any other
            // selection is treated as the case root, whose HtmlItems receive it.
            if (tvwHtmlItems.SelectedItem is HtmlDropdownItemViewModel dropdownItem)
            {
                AddTextBox(dropdownItem.Fields, dropdownItem);
            }
            else
            {
                var mediaItem = (HtmlSupportCaseViewModel)tvwHtmlItems.SelectedItem;
                AddTextBox(mediaItem.HtmlItems, mediaItem);
            }
        }

        private void ctmAddTextareaMenu_Click(object sender, RoutedEventArgs e)
        {
            if (tvwHtmlItems.SelectedItem is HtmlDropdownItemViewModel dropdownItem)
            {
                AddTextArea(dropdownItem.Fields, dropdownItem);
            }
            else
            {
                var mediaItem = (HtmlSupportCaseViewModel)tvwHtmlItems.SelectedItem;
                AddTextArea(mediaItem.HtmlItems, mediaItem);
            }
        }

        private void ctmAddDropdownMenu_Click(object sender, RoutedEventArgs e)
        {
            if (tvwHtmlItems.SelectedItem is HtmlDropdownItemViewModel dropdownItem)
            {
                AddDropdown(dropdownItem.Fields, dropdownItem);
            }
            else
            {
                var mediaItem = (HtmlSupportCaseViewModel)tvwHtmlItems.SelectedItem;
                AddDropdown(mediaItem.HtmlItems, mediaItem);
            }
        }

        private void ctmAddTextboxRoot_Click(object sender, RoutedEventArgs e)
        {
            if (!(sender is FrameworkElement element))
            {
                return;
            }

            // Root node context menu: the new field is added at the case's top level.
            var context = (HtmlSupportCaseViewModel)element.DataContext;

            if (context != null)
            {
                AddTextBox(context.HtmlItems, context);
            }
        }

        private void ctmAddTextareaRoot_Click(object sender, RoutedEventArgs e)
        {
            if (!(sender is FrameworkElement element))
            {
                return;
            }

            var context = (HtmlSupportCaseViewModel)element.DataContext;

            if (context != null)
            {
                AddTextArea(context.HtmlItems, context);
            }
        }

        private void ctmAddDropdownRoot_Click(object sender, RoutedEventArgs e)
        {
            if (!(sender is FrameworkElement element))
            {
                return;
            }

            var context = (HtmlSupportCaseViewModel)element.DataContext;

            if (context != null)
            {
                AddDropdown(context.HtmlItems, context);
            }
        }

        private void ctmDelete_Click(object sender, RoutedEventArgs e)
        {
            if (!(sender is FrameworkElement element))
            {
                return;
            }

            DeleteItem((IParentService)element.DataContext);
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // The button deletes whatever is selected; DeleteItem ignores null and the root.
            var selectedItem = (IParentService)tvwHtmlItems.SelectedItem;
            DeleteItem(selectedItem);
        }

        /// <summary>
        /// Renames fields whose ids clash, recursing into every dropdown item's Fields below each
        /// field.
        /// </summary>
        private static void ValidateAndRenameAllChilds(NotifySpecificPropertyChangedObservableCollection<BaseHtmlItemViewModel> items)
        {
            foreach (var item in items)
            {
                // Validations.IsHtmlIdAllowed decides against the list of items sharing the id. If
                // the id is not allowed, the item leaves that list, gets an id unused by any key,
                // is flagged as renamed, and is registered under the new key with a one-entry
                // list.
                if (HtmlSupportCaseViewModel.UsedIds.ContainsKey(item.Id) && !Validations.IsHtmlIdAllowed(item, HtmlSupportCaseViewModel.UsedIds[item.Id]))
                {
                    HtmlSupportCaseViewModel.UsedIds[item.Id].Remove(item);
                    item.Id = IdHelper.GenerateUnusedId(item.Id, HtmlSupportCaseViewModel.UsedIds.Keys);
                    item.IsAutomaticlyRenamed = true;
                    item.ExpandParent();
                    HtmlSupportCaseViewModel.UsedIds.Add(item.Id, new System.Collections.Generic.List<BaseHtmlItemViewModel> { item });
                }

                // Only dropdowns have nested content, so recursion goes through each of their
                // items' Fields.
                if (item is HtmlDropdownViewModel drop)
                {
                    foreach (var child in drop.Items)
                    {
                        ValidateAndRenameAllChilds(child.Fields);
                    }
                }
            }
        }

        private void ValidateDistributionProfileConstellation()
        {
            // Error flags are reset before the walk, so only problems found in this run remain.
            ViewModel.ResetErrorStatus();
            // Starts the profile walk with a new empty set, so profiles collected in earlier runs
            // do not count.
            ViewModel.GetUseDistributionProfiles(new System.Collections.Generic.HashSet<DistributionProfileViewModel>());
        }

        #endregion
    }
}
