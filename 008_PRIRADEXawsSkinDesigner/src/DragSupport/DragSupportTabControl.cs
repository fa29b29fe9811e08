/*
 * Turns a press on a tab header, followed by a move beyond the system drag distance, into a drag
 * of that TabItem. If no target accepts the drop and the mouse ends outside the control, the tab's
 * view model moves into a window of its own through DragWindowManager. The start point recorded on
 * mouse down links the two handlers.
 */
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using PRIRADEX.aws.SkinDesigner.Pages;
using PRIRADEX.aws.SkinDesigner.ViewModels;

namespace PRIRADEX.aws.SkinDesigner.DragSupport
{
    /// <summary>
    /// A tab control whose tabs can be dragged onto each other (reordered by the page) or out of the
    /// control, which opens them in a <see cref="TabWindow"/>.
    /// </summary>
    public class DragSupportTabControl : TabControl
    {
        private Point? _dragStartPoint;

        public IEnumerable<TabWindow> TabWindows => DragWindowManager.Instance.TabWindows;

        protected override void OnPreviewMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnPreviewMouseLeftButtonDown(e);
            // Only a press inside a TabItem arms a drag; any other press clears a pending one.
            _dragStartPoint = FindTabItem(e.OriginalSource as DependencyObject) != null ? e.GetPosition(this) : null;
        }

        protected override void OnPreviewMouseMove(MouseEventArgs e)
        {
            base.OnPreviewMouseMove(e);
            if (e.LeftButton != MouseButtonState.Pressed || _dragStartPoint == null)
            {
                return;
            }

            var distance = e.GetPosition(this) - _dragStartPoint.Value;
            // Waiting continues only while both offsets stay under their minimum: with minimums of
            // 4, a move of (3,-2) keeps waiting, while (5,0) starts the drag.
            if (System.Math.Abs(distance.X) < SystemParameters.MinimumHorizontalDragDistance &&
                System.Math.Abs(distance.Y) < SystemParameters.MinimumVerticalDragDistance)
            {
                return;
            }

            var tabItem = FindTabItem(e.OriginalSource as DependencyObject);
            // Cleared before the blocking DoDragDrop, so one press starts at most one drag.
            _dragStartPoint = null;
            if (tabItem?.DataContext is not UserControlViewModelBase viewModel)
            {
                return;
            }

            // A drop on another tab reorders (handled by the page); a drop outside this control opens the tab in a window.
            var effect = DragDrop.DoDragDrop(tabItem, tabItem, DragDropEffects.Move);
            var position = Mouse.GetPosition(this);
            var isOutside = position.X < 0 || position.Y < 0 || position.X > ActualWidth || position.Y > ActualHeight;
            var page = FindAncestor<SkinEditorPage>(this);
            // None means no drop target accepted the tab; the position is read after DoDragDrop
            // returns, when the drag has ended.
            if (effect == DragDropEffects.None && isOutside && page?.ViewModel != null)
            {
                DragWindowManager.Instance.CreateDragWindow(page.ViewModel, viewModel);
            }
        }

        private static TabItem FindTabItem(DependencyObject element) => FindAncestor<TabItem>(element);

        private static T FindAncestor<T>(DependencyObject element) where T : DependencyObject
        {
            while (element != null && element is not T)
            {
                // VisualTreeHelper.GetParent accepts only visuals, so non-visual elements climb
                // the logical tree instead; the element itself is returned when it already is a T,
                // and null when no ancestor matches.
                element = element is Visual ? VisualTreeHelper.GetParent(element) : LogicalTreeHelper.GetParent(element);
            }

            return element as T;
        }
    }
}
