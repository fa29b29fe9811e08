/*
 * Gives the service portal window the same setup as the integrated browser window panel: a
 * bindable WindowSettingViewModel, and a SizingModeViewSource filled with SizingMode items once
 * the XAML has loaded.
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
    /// Interaktionslogik für ServicePortalWindowSettings.xaml
    /// </summary>
    public partial class ServicePortalWindowSettings : UserControl
    {

        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(nameof(ViewModel), typeof(WindowSettingViewModel), typeof(ServicePortalWindowSettings));
        public WindowSettingViewModel ViewModel
        {
            get { return (WindowSettingViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        public ServicePortalWindowSettings()
        {
            // The resource lookup below depends on this call. There is no try/catch here, so a
            // lookup or cast failure propagates to whatever creates the control.
            InitializeComponent();
            ((CollectionViewSource)this.FindResource("SizingModeViewSource")).Source = EnumExtensions.GetItemList<SizingMode>();
        }
    }
}
