/*
 * Runs the update of an obsolete data source while this window is shown, then closes the window
 * with a result for the caller. When the window has loaded, it checks that a data source is
 * present, installs a fresh view model and starts the update. The update calls DataSource.Update
 * on a thread-pool task. On success it sets DialogResult to true; on failure it shows the error
 * and sets DialogResult to false, which closes the window in both cases.
 */
namespace PRIRADEX.helpMe.Admin.Windows
{
    using System;
    using System.Threading;
    using System.Threading.Tasks;
    using System.Windows;
    using Admin.Data.EventArgs;
    using Admin.Data.Exceptions;
    using Admin.Types;
    using Admin.ViewModels;
    using Controls;

    /// <summary>
    /// Interaction logic for wndDataSourceUpdate.xaml
    /// </summary>
    public partial class wndDataSourceUpdate : Window
    {
        #region Fields
        public static readonly DependencyProperty ViewModelProperty
            = DependencyProperty.Register(
                "ViewModel",
                typeof(wndDataSourceUpdateViewModel),
                typeof(wndDataSourceUpdate));

        private readonly ObsoleteDataSourceEventArgs _obsoleteDataSourceEventArgs;
        #endregion

        #region Properties
        public wndDataSourceUpdateViewModel ViewModel
        {
            get => (wndDataSourceUpdateViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }
        #endregion

        #region Constructors
        public wndDataSourceUpdate(ObsoleteDataSourceEventArgs e)
        {
            InitializeComponent();
            _obsoleteDataSourceEventArgs = e;
        }
        #endregion

        #region Private Methods
        private void wndDataSourceUpdate_Loaded(object sender, RoutedEventArgs e)
        {
            // A missing data source is raised as a DataSourceException from the Loaded handler,
            // before any view model exists, so the update never starts.
            if (_obsoleteDataSourceEventArgs.DataSource == null)
            {
                throw new DataSourceException(DataSourceException.ExMsg.Unavailable, "ECA6", ErrorSeverity.Higher, null);
            }

            this.ViewModel = new wndDataSourceUpdateViewModel(false);
            // The returned task is not awaited, so Loaded returns at the first await inside
            // StartUpdate while the update continues in the background.
            StartUpdate();
        }

        private async Task StartUpdate()
        {
            // Thread.Sleep runs on the calling UI thread, so the window is blocked for half a
            // second before IsUpdating is set.
            Thread.Sleep(500);
            try
            {
                this.ViewModel.IsUpdating = true;
                // Update runs on a thread-pool thread. The await resumes on the UI thread, so
                // setting DialogResult afterwards happens on the thread that owns the window.
                await Task.Run(() =>
                               {
                                   this._obsoleteDataSourceEventArgs.DataSource.Update();
                               });
                this.DialogResult = true; // when silent or not silent, should be skipped, because there is no obsolete data source anymore
            }
            catch (DataSourceException ex)
            {
                // A DataSourceException is reported with its own code and returns false to the
                // caller, just like any other failure.
                ErrorDialog.ShowError(ex, "4EC3");
                this.DialogResult = false; // when silent or not silent, return to last screen
            }
            catch (Exception ex)
            {
                this.ViewModel.IsUpdating = false;
                ErrorDialog.ShowError(ex, "7893");
                this.DialogResult = false; // when silent or not silent, return to last screen
            }
        }
        #endregion
    }
}
