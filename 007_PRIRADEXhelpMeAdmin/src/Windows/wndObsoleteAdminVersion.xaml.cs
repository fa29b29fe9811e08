/*
 * Shows a window about an obsolete admin version. On load, its view model is built from two
 * values: the running assembly's version and the version carried in the event arguments received
 * at construction.
 */
namespace PRIRADEX.helpMe.Admin.Windows
{
    using System.Reflection;
    using System.Windows;
    using Admin.Data.EventArgs;
    using Admin.ViewModels;

    /// <summary>
    /// Interaction logic for wndObsoleteAdminVersion.xaml
    /// </summary>
    public partial class wndObsoleteAdminVersion : Window
    {
        #region Fields
        public static readonly DependencyProperty ViewModelProperty
            = DependencyProperty.Register(
                "ViewModel",
                typeof(wndObsoleteAdminVersionViewModel),
                typeof(wndObsoleteAdminVersion));

        private readonly ObsoleteDataSourceEventArgs _obsoleteDataSourceEventArgs;
        #endregion

        #region Properties
        public wndObsoleteAdminVersionViewModel ViewModel
        {
            get => (wndObsoleteAdminVersionViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }
        #endregion

        #region Constructors
        public wndObsoleteAdminVersion(ObsoleteDataSourceEventArgs e)
        {
            InitializeComponent();
            _obsoleteDataSourceEventArgs = e;
        }
        #endregion

        #region Private Methods
        private void wndObsoleteAdminVersion_Loaded(object sender, RoutedEventArgs e)
        {
            // The version is read from the executing assembly, so it reflects the admin program
            // binary that is actually running.
            System.Version executingVersion = Assembly.GetExecutingAssembly().GetName().Version;

            ViewModel = new wndObsoleteAdminVersionViewModel(executingVersion.ToString(3), _obsoleteDataSourceEventArgs.Version);

        }
        #endregion
    }
}
