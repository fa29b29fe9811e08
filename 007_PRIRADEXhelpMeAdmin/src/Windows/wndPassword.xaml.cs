/*
 * Code-behind for a modal password dialog, optionally with a second confirmation field, whose view
 * model holds the password and its validation state. After construction, the password box gets
 * focus and the window listens to the view model's ErrorsChanged. Whenever the errors of either
 * password property change, both error flags on the view model are recomputed from the two
 * password controls on the UI thread.
 */
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.ViewModels;
using System;
using System.ComponentModel;
using System.Windows;

namespace PRIRADEX.helpMe.Admin.Windows;

public partial class wndPassword {
    // Using a DependencyProperty as the backing store for ViewModel.  This enables animation, styling, binding, etc...
    public static readonly DependencyProperty ViewModelProperty =
        DependencyProperty.Register(nameof(ViewModel), typeof(wndPasswordViewModel), typeof(wndPassword), new PropertyMetadata(null));

    public wndPasswordViewModel ViewModel {
        get => (wndPasswordViewModel)GetValue(ViewModelProperty);
        set => SetValue(ViewModelProperty, value);
    }

    public wndPassword(string introText, bool needsConfirmation = true) {
        InitializeComponent();
        ViewModel = new wndPasswordViewModel(introText, needsConfirmation);
        // SetUp must run after the view model exists, because it subscribes to that instance's
        // event.
        SetUp();
    }

    private void SetUp() {
        pbPassword.passwordBox.Focus();
        try {
            ViewModel.ErrorsChanged += ViewModelOnErrorsChanged;
        } catch (Exception ex) {
            // A failed subscription is reported through ErrorDialog with code 6AC2 instead of
            // escaping the constructor.
            ErrorDialog.ShowError(ex, "6AC2", true);
        }
    }

    private void UpdateAllPasswordBoxes() {
        // Both flags are refreshed together, so a change to either property also updates the other
        // flag.
        ViewModel.HasErrorsPassword = pbPassword.HasErrors(nameof(ViewModel.Password), ViewModel);
        ViewModel.HasErrorsControlPassword = pbControlPassword.HasErrors(nameof(ViewModel.ControlPassword), ViewModel);
    }

    private void ViewModelOnErrorsChanged(object? sender, DataErrorsChangedEventArgs e) {
        if (e.PropertyName is not (nameof(ViewModel.Password) or nameof(ViewModel.ControlPassword))) return;
        // ErrorsChanged may be raised off the UI thread, and WPF controls throw when touched from
        // another thread, so the refresh is queued on the Dispatcher.
        if (!Dispatcher.CheckAccess()) {
            Dispatcher.BeginInvoke(UpdateAllPasswordBoxes);
        } else {
            UpdateAllPasswordBoxes();
        }
    }

    private void btnSave_Click(object sender, RoutedEventArgs e) {
        DialogResult = true;
    }
}
