/*
 * Builds the general service portal settings panel: the constructor loads the XAML, then SetUp
 * feeds BrowserType and AutomaticScreenshotCreationBehaviour enum items into two collection views
 * declared there. The ServicePortalGeneralViewModel arrives through a bindable property. Failures
 * during that setup are reported through ErrorDialog instead of escaping the constructor.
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
    /// Interaktionslogik für ServicePortalGeneral.xaml
    /// </summary>
    public partial class ServicePortalGeneral : UserControl
    {
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(nameof(ViewModel), typeof(ServicePortalGeneralViewModel), typeof(ServicePortalGeneral));
        public ServicePortalGeneralViewModel ViewModel
        {
            get { return (ServicePortalGeneralViewModel)GetValue(ViewModelProperty); }
            set { SetValue(ViewModelProperty, value); }
        }

        public ServicePortalGeneral()
        {
            InitializeComponent();
            // SetUp looks up resources that InitializeComponent has just created, so it has to
            // come second.
            SetUp();
        }

        private void SetUp()
        {
            try
            {
                ((CollectionViewSource)this.FindResource("IntegratedBrowserViewSource")).Source = EnumExtensions.GetItemList<BrowserType>();
                ((CollectionViewSource)this.FindResource("CreateScreenshotViewSource")).Source = EnumExtensions.GetItemList<AutomaticScreenshotCreationBehaviour>();
            }
            catch (Exception ex)
            {
                // Both assignments share this handler, so if the first lookup or cast fails, the
                // screenshot source is left unset as well.
                ErrorDialog.ShowError(ex, "507F", false);
            }
        }
    }
}
