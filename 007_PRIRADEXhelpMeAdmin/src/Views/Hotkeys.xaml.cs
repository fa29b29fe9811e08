using PRIRADEX.helpMe.Admin.ViewModels;
using System.Windows;
using System.Windows.Controls;

namespace PRIRADEX.helpMe.Admin.Views
{
    /// <summary>
    /// Interaktionslogik für Hotkeys.xaml
    /// </summary>
    public partial class Hotkeys : UserControl
    {
        /// <summary>
        /// Registered under the name ViewModel, so bindings must use that name. The value stays
        /// null until a view model is set.
        /// </summary>
        public static readonly DependencyProperty ViewModelHotkeysProperty = DependencyProperty.Register(nameof(ViewModel), typeof(HotkeysViewModel), typeof(Hotkeys));

        public HotkeysViewModel ViewModel
        {
            // The cast holds because the registration restricts values to HotkeysViewModel.
            get => (HotkeysViewModel)GetValue(ViewModelHotkeysProperty);
            set => SetValue(ViewModelHotkeysProperty, value);
        }

        public Hotkeys()
        {
            InitializeComponent();
        }
    }
}
