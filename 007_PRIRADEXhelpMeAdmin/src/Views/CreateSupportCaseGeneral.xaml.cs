/*
 * Lets the XAML bind to a CreateSupportCaseGeneralViewModel set through the ViewModel dependency
 * property, and fills the CreateScreenshotViewSource resource with the
 * AutomaticScreenshotCreationBehaviour items at construction.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Views
{
    public partial class CreateSupportCaseGeneral : UserControl
    {
        /// <summary>
        /// Defaults to null and has no change callback, so assigning a view model only stores it
        /// for bindings.
        /// </summary>
        public static readonly DependencyProperty ViewModelProperty = DependencyProperty
                .Register(name: "ViewModel",
                    propertyType: typeof(CreateSupportCaseGeneralViewModel),
                    ownerType: typeof(CreateSupportCaseGeneral),
                    new PropertyMetadata(defaultValue: default(CreateSupportCaseGeneralViewModel)));

        public CreateSupportCaseGeneral()
        {
            // Loads the XAML resources, so it must run before the lookup below, which throws if
            // the key is missing.
            InitializeComponent();

            ((CollectionViewSource)this.FindResource("CreateScreenshotViewSource")).Source = EnumExtensions.GetItemList<AutomaticScreenshotCreationBehaviour>();
        }


        public CreateSupportCaseGeneralViewModel ViewModel
        {
            get => (CreateSupportCaseGeneralViewModel)GetValue(ViewModelProperty);
            set => SetValue(ViewModelProperty, value);
        }
    }
}
