using System.Windows;
using System.Windows.Controls;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Views
{
    public partial class TrayMenuSettings : UserControl
    {
        #region DependencyProperty Registration

        /// <summary>
        /// Backing store for ViewModel so XAML can bind to it through the element named root. It
        /// stays null until a view model is assigned.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
            name: nameof(ViewModel),
            propertyType: typeof(TrayMenuSettingsViewModel),
            ownerType: typeof(TrayMenuSettings),
            typeMetadata: new PropertyMetadata(defaultValue: default(TrayMenuSettings)));

        #endregion DependencyProperty Registration

        #region Properties

        /// <summary>
        ///     A ViewModel containing all bindable items of a <see cref="TrayMenuSettings" /> control.
        /// </summary>
        public TrayMenuSettingsViewModel ViewModel
        {
            // The cast is to the registered property type; any value set through SetValue must be
            // a TrayMenuSettingsViewModel or null.
            get => (TrayMenuSettingsViewModel)this.GetValue(dp: ViewModelProperty);
            set => this.SetValue(dp: ViewModelProperty, value: value);
        }

        #endregion Properties

        /// <summary>
        ///     Creates a new instance of the <see cref="TrayMenuSettings" /> class.
        /// </summary>
        public TrayMenuSettings()
        {
            this.InitializeComponent();
        }
    }
}
