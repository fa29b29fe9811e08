/*
 * Hosts tabs dragged out of the skin editor page in a window bound to a TabViewModel and, when it
 * closes, hands each remaining tab back to the page view model.
 */
using System.ComponentModel;
using System.Linq;
using System.Windows;
using PRIRADEX.aws.SkinDesigner.ViewModels;

namespace PRIRADEX.aws.SkinDesigner.DragSupport
{
    /// <summary>
    /// A window holding tabs dragged out of the skin editor page; closing it puts them back on the page.
    /// </summary>
    public partial class TabWindow : Window
    {
        public TabWindow(TabViewModel viewModel)
        {
            // DataContext is set before InitializeComponent, so the XAML bindings find it at once.
            ViewModel = viewModel;
            DataContext = viewModel;
            InitializeComponent();
        }

        public TabViewModel ViewModel { get; }

        public void OpenAndBringIntoView()
        {
            if (!IsVisible)
            {
                Show();
            }

            if (WindowState == WindowState.Minimized)
            {
                WindowState = WindowState.Normal;
            }

            Activate();
        }

        protected override void OnClosing(CancelEventArgs e)
        {
            base.OnClosing(e);
            var tabs = ViewModel.Tabs.ToList();
            // Cleared first, so each tab has left this window before the page reopens it; tabs
            // already cleared, as CloseAllWindows does, go nowhere, and without a page view model
            // they are dropped.
            ViewModel.Tabs.Clear();
            foreach (var tab in tabs)
            {
                ViewModel.SkinEditorPageViewModel?.OpenUserControlViewModelTab(tab);
            }
        }
    }
}
