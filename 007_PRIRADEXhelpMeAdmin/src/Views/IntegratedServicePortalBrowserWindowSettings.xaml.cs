/*
 * Settings panel for the integrated service portal browser window, with a bindable
 * WindowSettingViewModel; after its XAML loads, it fills the SizingModeViewSource collection view
 * with SizingMode enum items for the XAML to list.
 */
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Interaction logic for IntegratedServicePortalBrowserWindowSettings.xaml
    /// </summary>
    public partial class IntegratedServicePortalBrowserWindowSettings : UserControl
    {
        /// <summary>
        /// Registered as a dependency property so XAML can bind the view model; bindings call
        /// SetValue directly, so logic added to the wrapper below would be skipped.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(nameof(ViewModel), typeof(WindowSettingViewModel), typeof(IntegratedServicePortalBrowserWindowSettings));
        public WindowSettingViewModel ViewModel
        {
            get { return (WindowSettingViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        public IntegratedServicePortalBrowserWindowSettings()
        {
            // Must run before FindResource, because SizingModeViewSource is declared in the XAML
            // this call loads; a missing key or a resource that isn't a CollectionViewSource
            // throws out of the constructor.
            InitializeComponent();
            ((CollectionViewSource)this.FindResource("SizingModeViewSource")).Source = EnumExtensions.GetItemList<SizingMode>();
        }
    }
}
