/*
 * Code-behind for a window that creates a resource entry. It starts a view model with empty
 * ResourceString and ResourceValue for the XAML to bind, and its exit button only closes the
 * window.
 */
using System.Windows;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Windows;

public partial class wndResourceEntryCreator {
    // Using a DependencyProperty as the backing store for ViewModel.  This enables animation, styling, binding, etc...
    public static readonly DependencyProperty ViewModelProperty =
        DependencyProperty.Register(nameof(ViewModel), typeof(wndResourceEntryCreatorViewModel), typeof(wndResourceEntryCreator), new PropertyMetadata(null));

    public wndResourceEntryCreatorViewModel ViewModel {
        get => (wndResourceEntryCreatorViewModel)GetValue(ViewModelProperty);
        set => SetValue(ViewModelProperty, value);
    }


    #region Constructors

    public wndResourceEntryCreator() {
        InitializeComponent();
        // Both strings start as empty strings rather than null.
        ViewModel = new wndResourceEntryCreatorViewModel() { ResourceValue = string.Empty, ResourceString = string.Empty };
    }

    #endregion


    private void btnExit_Click(object sender, RoutedEventArgs e) {
        // The window closes without setting DialogResult, so a ShowDialog caller gets false.
        this.Close();
    }
}
