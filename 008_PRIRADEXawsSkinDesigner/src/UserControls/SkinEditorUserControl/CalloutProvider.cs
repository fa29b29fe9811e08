/*
 * Control with a bindable CalloutProviderViewModel dependency property and a handler that opens
 * any hyperlink navigated inside it through WebsiteHelper.
 */
using System.Windows;
using System.Windows.Navigation;
using PRIRADEX.aws.SkinDesigner.Helper;
using PRIRADEX.aws.SkinDesigner.ViewModels.SkinEditorViewModels;

namespace PRIRADEX.aws.SkinDesigner.UserControls.SkinEditorUserControl
{
    /// <summary>
    ///     CalloutProvider.xaml 的交互逻辑
    /// </summary>
    public partial class CalloutProvider
    {
        #region Dependency properties
        /// <summary>
        /// Defaults to null and has no change callback, so setting it only updates bindings.
        /// </summary>
        public static readonly DependencyProperty CalloutProviderViewModelProperty
            = DependencyProperty.Register(nameof(CalloutProviderViewModel), typeof(CalloutProviderViewModel), typeof(CalloutProvider),
                new PropertyMetadata(null));
        public CalloutProviderViewModel CalloutProviderViewModel
        {
            get => (CalloutProviderViewModel)GetValue(CalloutProviderViewModelProperty);
            set => SetValue(CalloutProviderViewModelProperty, value);
        }

        #endregion

        public CalloutProvider()
        {
            InitializeComponent();
        }
        private void advancedTextBlock_OnRequestNavigate(object sender, RequestNavigateEventArgs e)
        { 
            // The link is passed to WebsiteHelper in its string form.
            WebsiteHelper.OpenWebsite(e.Uri.ToString());
        }
    }
}
