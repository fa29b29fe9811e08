/*
 * Hosts the page named by the view model in a frame and guards closing against losing unsaved
 * work. The constructor creates the view model, listens for changes of its Page property and shows
 * the first page. ShowPage builds a fresh page view around the current page view model each time
 * it runs. OnClosing asks whether to save only when there is unsaved data and the skin editor page
 * is showing.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Navigation;
using PRIRADEX.aws.SkinDesigner.Pages;
using PRIRADEX.aws.SkinDesigner.ViewModels;
using PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels;
using PRIRADEX.aws.SkinDesigner.Windows;

namespace PRIRADEX.aws.SkinDesigner
{
    /// <summary>
    /// The shell: shows the page of <see cref="MainWindowViewModel.Page"/> (a WPF page can only live in a window or frame).
    /// </summary>
    public partial class MainWindow : Window
    {
        public MainWindow()
        {
            InitializeComponent();

            ViewModel = new MainWindowViewModel();
            DataContext = ViewModel;
            // Only a Page change rebuilds the frame content; other property changes are ignored
            // here.
            ViewModel.PropertyChanged += (_, args) =>
            {
                if (args.PropertyName == nameof(MainWindowViewModel.Page))
                {
                    ShowPage();
                }
            };
            // Pages are swapped by the view model only; the journal is dropped so no page can be navigated back to.
            frmPage.Navigated += (_, _) => frmPage.NavigationService.RemoveBackEntry();
            // Shows the page the view model starts with, since no change event has fired yet.
            ShowPage();
        }

        public MainWindowViewModel ViewModel { get; }

        private void ShowPage()
        {
            // The skin editor case is tested first. Any other PageBaseViewModel gets the welcome
            // page, and anything else clears the frame.
            frmPage.Content = ViewModel.Page switch
            {
                SkinEditorPageViewModel skinEditorPageViewModel => new SkinEditorPage { ViewModel = skinEditorPageViewModel },
                PageBaseViewModel pageViewModel => new WelcomePage { ViewModel = pageViewModel },
                _ => null
            };
        }

        protected override void OnClosing(CancelEventArgs e)
        {
            base.OnClosing(e);
            if (!ViewModel.HasUnsavedData || ViewModel.Page is not SkinEditorPageViewModel skinEditorPageViewModel)
            {
                return;
            }

            // Discard matches no case, so the window closes without saving.
            switch (new LocalizedMessageBoxSaveBeforeExit().Result)
            {
                case LocalizedMessageBoxSaveBeforeExit.SaveBeforeExitResult.Save:
                    skinEditorPageViewModel.SaveCommand.Execute(null);
                    // Saving may not clear the unsaved state, so closing is cancelled as long as
                    // unsaved data remains after the save command has run.
                    e.Cancel = ViewModel.HasUnsavedData;
                    break;
                case LocalizedMessageBoxSaveBeforeExit.SaveBeforeExitResult.Cancel:
                    e.Cancel = true;
                    break;
            }
        }
    }
}
