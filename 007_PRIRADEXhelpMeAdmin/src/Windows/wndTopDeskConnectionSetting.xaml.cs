/*
 * Code-behind for a modal dialog that creates or edits a TopDesk connection setting. The
 * parameterless constructor builds a blank setting with default sub-settings, while the other
 * wraps the caller's instance and sets IsEditing. Both then fill the authentication-method list
 * and wrap the setting in a view model. Saving goes through the view model, which may replace the
 * setting by reference before DialogResult closes the window. Every close passes through Closing,
 * where unsaved changes lead to a save, discard or cancel prompt.
 */
using System;
using System.ComponentModel;
using System.Windows;
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.TopDesk;
using PRIRADEX.helpMe.Admin.SourceFiles;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;

namespace PRIRADEX.helpMe.Admin.Windows;

public partial class wndTopDeskConnectionSetting {
    #region Properties

    /// <summary>
    /// Holds the setting being created or edited. It is passed by ref to ViewModel.Save, so after a
    /// save callers read the result through TopDeskConnectionSetting.
    /// </summary>
    private TopDeskConnectionSetting? _topDeskConnectionSetting;

    // Using a DependencyProperty as the backing store for ViewModel.  This enables animation, styling, binding, etc...
    public static readonly DependencyProperty ViewModelProperty =
        DependencyProperty.Register(nameof(ViewModel), typeof(wndTopDeskConnectionSettingViewModel), typeof(wndTopDeskConnectionSetting), new PropertyMetadata(null));

    public wndTopDeskConnectionSettingViewModel ViewModel {
        get => (wndTopDeskConnectionSettingViewModel)GetValue(ViewModelProperty);
        set => SetValue(ViewModelProperty, value);
    }

    public bool IsEditing {
        get => (bool)GetValue(IsEditingProperty);
        set => SetValue(IsEditingProperty, value);
    }

    // Using a DependencyProperty as the backing store for IsEditing.  This enables animation, styling, binding, etc...
    public static readonly DependencyProperty IsEditingProperty =
        DependencyProperty.Register(nameof(IsEditing), typeof(bool), typeof(wndTopDeskConnectionSetting), new PropertyMetadata(false));

    public TopDeskConnectionSetting? TopDeskConnectionSetting => _topDeskConnectionSetting;

    #endregion

    #region Constructors

    public wndTopDeskConnectionSetting() {
        InitializeComponent();
        IsEditing = false;
        // A new setting gets non-null incident, login and proxy sub-settings, with the proxy mode
        // set to UseDefault.
        _topDeskConnectionSetting = new TopDeskConnectionSetting {
            IncidentCreationSettings = new TopDeskIncidentCreationSetting(),
            LoginSettings = new LoginSetting(),
            ProxySettings = new ProxySetting { Mode = ProxyMode.UseDefault },
        };
        SetUp();
    }

    public wndTopDeskConnectionSetting(TopDeskConnectionSetting setting) {
        InitializeComponent();
        IsEditing = true;
        _topDeskConnectionSetting = setting;
        SetUp();
    }

    private void SetUp() {
        try {
            // FindResource throws if AuthenticationMethodViewSource is absent; any exception here
            // is shown through ErrorDialog instead of escaping the constructor.
            var viewSource = (System.Windows.Data.CollectionViewSource)FindResource("AuthenticationMethodViewSource");
            viewSource.Source = EnumExtensions.GetItemList<TopDeskAuthenticationMethod>();
            ViewModel = new wndTopDeskConnectionSettingViewModel(TopDeskConnectionSetting!);
        } catch (Exception ex) {
            ErrorDialog.ShowError(ex, "AF58", true);
        }
    }

    #endregion

    #region Events

    private bool TryToSave() {
        try {
            // A false result from Save leaves the window open. Setting DialogResult closes the
            // window, which raises Closing.
            if (!ViewModel.Save(ref _topDeskConnectionSetting!)) return false;
            DialogResult = true;
            return true;
        } catch (Exception ex) {
            ErrorDialog.ShowError(ex, "A379", false);
            return false;
        }
    }

    private bool AskForSaveOrCancel() {
        // A successful save has already set DialogResult to true, so the close goes ahead without
        // asking again.
        if (DialogResult == true) return true;
        var checker = new CheckForUnsavedChanges();
        switch (checker.AskForSaveOrCancel(ViewModel, false)) {
            case SaveBeforExitResults.Save:
                // Choosing Save closes the window only if TryToSave succeeds; otherwise Closing is
                // cancelled.
                return TryToSave();
            case SaveBeforExitResults.DontSave:
                return true;
            case SaveBeforExitResults.Cancel:
                return false;
            default:
                throw new ArgumentOutOfRangeException();
        }
    }

    private void root_Loaded(object sender, RoutedEventArgs e) {
        txtConnectionName.FocusAndSetCaret();
    }

    private void btnSave_Click(object sender, RoutedEventArgs e) {
        TryToSave();
    }

    private void root_Closing(object sender, CancelEventArgs e) {
        if (!AskForSaveOrCancel()) e.Cancel = true;
    }

    private void btnLoginSettings_Click(object sender, RoutedEventArgs e) {
        // The child window gets the view model's LoginSetting object, and its dialog result is not
        // read here.
        var wnd = new wndLoginSetting(ViewModel.LoginSetting) {
            Owner = Window.GetWindow(this)
        };
        wnd.ShowDialog();
    }

    private void btnProxySettings_Click(object sender, RoutedEventArgs e) {
        var wnd = new wndProxySetting(ViewModel.ProxySetting) {
            Owner = Window.GetWindow(this)
        };
        wnd.ShowDialog();
    }
    #endregion
}
