/*
 * Reports that a data source could not be reached. The constructor stores the event arguments it
 * receives. The Loaded handler builds the view model from the data source's location. The details
 * button shows the stored exception through the error dialog.
 */
namespace PRIRADEX.helpMe.Admin.Windows
{
    using System.Windows;
    using System.Windows.Controls;
    using Admin.Data.EventArgs;
    using Admin.ViewModels;
    using Controls;

    /// <summary>
    /// Interaction logic for wndDataSourceInaccessible.xaml
    /// </summary>
    public partial class wndDataSourceInaccessible : Window
    {
        #region Fields
        public static readonly DependencyProperty ViewModelProperty
            = DependencyProperty.Register(
                "ViewModel",
                typeof(wndDataSourceInaccessibleViewModel),
                typeof(wndDataSourceInaccessible));

        /// <summary>
        /// Both the Loaded handler and the details click read these arguments. If DataSource is
        /// null, the window throws when it loads.
        /// </summary>
        private readonly InaccessibleDataSourceEventArgs _inaccessibleDataSourceEventArgs;
        #endregion

        #region Properties
        public wndDataSourceInaccessibleViewModel ViewModel
        {
            get => (wndDataSourceInaccessibleViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }
        #endregion

        #region Constructors
        public wndDataSourceInaccessible(InaccessibleDataSourceEventArgs e)
        {
            InitializeComponent();
            this._inaccessibleDataSourceEventArgs = e;
        }
        #endregion

        #region Events
        private void wndDataSourceInaccessible_Loaded(object sender, RoutedEventArgs e)
        {
            // The view model is created in Loaded rather than in the constructor, so GetLocation
            // is only called once the window is actually shown.
            ViewModel = new wndDataSourceInaccessibleViewModel(this._inaccessibleDataSourceEventArgs.DataSource.GetLocation());
        }

        private void btnDetails_Click(object sender, RoutedEventArgs e)
        {
            // Only the exception carried by the event arguments is shown here; the window itself
            // stays open behind the error dialog.
            ErrorDialog.ShowError(_inaccessibleDataSourceEventArgs.Exception, "3AAB");
        }
        #endregion
    }
}
