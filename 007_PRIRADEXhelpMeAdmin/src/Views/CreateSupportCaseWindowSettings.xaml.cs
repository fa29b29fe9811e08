/*
 * Exposes a WindowSettingViewModel through the ViewModel dependency property and, at construction,
 * fills the SizingModeViewSource resource with the SizingMode items for the XAML to bind.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Views
{
    public partial class CreateSupportCaseWindowSettings : UserControl
    {
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty
            .Register(name: "ViewModel",
                propertyType: typeof(WindowSettingViewModel),
                ownerType: typeof(CreateSupportCaseWindowSettings),
                new PropertyMetadata(defaultValue: default(WindowSettingViewModel)));

        public CreateSupportCaseWindowSettings()
        {
            // Loads the XAML resources, so it has to precede the SizingModeViewSource lookup,
            // which throws if the key is missing.
            InitializeComponent();
            ((CollectionViewSource)this.FindResource("SizingModeViewSource")).Source = EnumExtensions.GetItemList<SizingMode>();
        }

        public WindowSettingViewModel ViewModel
        {
            get => (WindowSettingViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }
    }
}
