using System.Collections.Generic;
using System.Linq;
using PRIRADEX.aws.SkinDesigner.ViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;

namespace PRIRADEX.aws.SkinDesigner.DragSupport
{
    /// <summary>
    /// Keeps the windows that hold tabs dragged out of the skin editor page.
    /// </summary>
    public class DragWindowManager
    {
        private readonly List<TabWindow> _tabWindows = new List<TabWindow>();

        public static DragWindowManager Instance { get; } = new DragWindowManager();

        private DragWindowManager()
        {
        }

        public IEnumerable<TabWindow> TabWindows => _tabWindows;

        public bool DragWindowsContainViewModel(UserControlViewModelBase viewModel) =>
            _tabWindows.Any(tabWindow => tabWindow.ViewModel.Tabs.Contains(viewModel));

        /// <summary>
        /// Selects the view model in the window that holds it and brings that window forward.
        /// </summary>
        public void OpenDragWindow(UserControlViewModelBase viewModel)
        {
            var tabWindow = _tabWindows.FirstOrDefault(window => window.ViewModel.Tabs.Contains(viewModel));
            if (tabWindow == null)
            {
                return;
            }

            tabWindow.ViewModel.SelectedTabViewModel = viewModel;
            tabWindow.OpenAndBringIntoView();
        }

        /// <summary>
        /// Moves a tab of the page into a new window of its own.
        /// </summary>
        public TabWindow CreateDragWindow(SkinEditorPageViewModel skinEditorPageViewModel, UserControlViewModelBase viewModel)
        {
            skinEditorPageViewModel.Tabs.Remove(viewModel);

            var tabViewModel = new TabViewModel(skinEditorPageViewModel) { SkinEditorPageViewModel = skinEditorPageViewModel };
            tabViewModel.Tabs.Add(viewModel);
            tabViewModel.SelectedTabViewModel = viewModel;

            var tabWindow = new TabWindow(tabViewModel);
            tabWindow.Closed += (_, _) => _tabWindows.Remove(tabWindow);
            _tabWindows.Add(tabWindow);
            tabWindow.OpenAndBringIntoView();
            return tabWindow;
        }

        public void CloseAllWindows()
        {
            foreach (var tabWindow in _tabWindows.ToList())
            {
                tabWindow.ViewModel.Tabs.Clear();
                tabWindow.Close();
            }
        }
    }
}
