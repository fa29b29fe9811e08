/*
 * Tells the user that the data source is locked. It names the user and machine taken from the
 * event args, formatted into a resource text.
 */
using PRIRADEX.helpMe.Admin.Data.EventArgs;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.ViewModels;
using System.Windows;

namespace PRIRADEX.helpMe.Admin.Windows
{
    /// <summary>
    /// Interaktionslogik für wndDataSourceLocked.xaml
    /// </summary>
    public partial class wndDataSourceLocked : Window
    {
        /// <summary>
        /// Kept from the constructor and read only once the window has loaded.
        /// </summary>
        private readonly LockedDataSourceEventArgs _lockedDataSourceEventArgs;

        // Using a DependencyProperty as the backing store for ViewModel.
        public static readonly DependencyProperty ViewModelProperty = 
            DependencyProperty.Register("ViewModel", typeof(wndDataSourceLockedViewModel), typeof(wndDataSourceLocked), new PropertyMetadata(null));

        public wndDataSourceLockedViewModel ViewModel
        {
            get { return (wndDataSourceLockedViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        public wndDataSourceLocked(LockedDataSourceEventArgs e)
        {
            InitializeComponent();
            _lockedDataSourceEventArgs = e;
        }

        private void wndDataSourceLocked_Loaded(object sender, RoutedEventArgs e)
        {
            // The user name and machine name fill the placeholders of the
            // WindowDataSourceLockedDescription resource in that order.
            ViewModel = new wndDataSourceLockedViewModel(
                string.Format(Properties.Resources.WindowDataSourceLockedDescription, 
                    _lockedDataSourceEventArgs.UserName, 
                    _lockedDataSourceEventArgs.MachineName));
        }
    }
}
