using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Windows;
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

        /// <summary>
        /// Opens the hotkey editor with the current hotkey; only Save replaces the view model's
        /// hotkey with the captured one.
        /// </summary>
        private void btnEditGenerateSupportMessageHotKey_Click(object sender, RoutedEventArgs e)
        {
            wndHotkeyEditor window = new wndHotkeyEditor { Owner = Window.GetWindow(this), Hotkey = ViewModel.GenerateSupportMessageHotKey };
            window.ShowDialog();

            if (window.DialogResult != true)
                return;

            ViewModel.GenerateSupportMessageHotKey = window.Hotkey;
        }
    }
}
