/*
 * Backs the general window settings panel. It carries a bindable WindowSettingsGeneralViewModel,
 * and after loading its XAML, SetUp fills the IntegratedBrowserEngineViewSource collection view
 * with BrowserEngine items. Unlike the sizing-mode panels, lookup errors are caught and shown via
 * ErrorDialog, so the control still constructs.
 */
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Interaktionslogik für WindowSettingsGeneral.xaml
    /// </summary>
    public partial class WindowSettingsGeneral : UserControl
    {
        /// <summary>
        /// This is a dependency property so the view model can be bound from XAML; keep the wrapper
        /// free of logic, because binding bypasses it.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(nameof(ViewModel), typeof(WindowSettingsGeneralViewModel), typeof(WindowSettingsGeneral));
        public WindowSettingsGeneralViewModel ViewModel
        {
            get { return (WindowSettingsGeneralViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        public WindowSettingsGeneral()
        {
            InitializeComponent();
            SetUp();
        }

        private void SetUp()
        {
            try
            {
                ((CollectionViewSource)this.FindResource("IntegratedBrowserEngineViewSource")).Source = EnumExtensions.GetItemList<BrowserEngine>();
            }
            catch (Exception ex)
            {
                ErrorDialog.ShowError(ex, "507F", false);
            }
        }
    }
}
