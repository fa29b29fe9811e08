/*
 * Code-behind for a list of SMTP, ServiceNow, Jira, Cherwell and TopDesk connection settings,
 * which the user creates, edits and deletes through modal dialogs. Buttons, menu items,
 * double-click and the Delete and Enter keys all lead to three paths: the per-type Create methods,
 * EditSelected and DeleteSelectedItem. Every path keeps the static
 * ConnectionSettingsViewModel.UsedNames collection in step with the names held in
 * ViewModel.ConnectionSettings. Deletion also asks the two distribution view models whether
 * anything still refers to the selected setting.
 */
using PRIRADEX.helpMe.Admin.Controls;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Jira;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.ServiceNow;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.SMTP;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.TopDesk;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.ViewModels;
using PRIRADEX.helpMe.Admin.Windows;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace PRIRADEX.helpMe.Admin.Views
{
  public partial class ConnectionSettings : UserControl
  {
    /// <summary>
    /// Set by the host; its ConnectionSettings collection is the list that creation and deletion
    /// change, and it stays null until bound or assigned.
    /// </summary>
    public static readonly DependencyProperty ViewModelProperty = DependencyProperty.Register(
      nameof(ViewModel), typeof(ConnectionSettingsViewModel),
      typeof(ConnectionSettings), new PropertyMetadata(default));

    public ConnectionSettingsViewModel ViewModel
    {
      get => (ConnectionSettingsViewModel)GetValue(ViewModelProperty);
      set => SetValue(ViewModelProperty, value);
    }

    /// <summary>
    /// Consulted on delete for the profiles that still refer to the selected setting.
    /// </summary>
    public static readonly DependencyProperty DistributionProfilesViewModelProperty = DependencyProperty.Register(
    nameof(DistributionProfilesViewModel), typeof(DistributionProfilesViewModel),
    typeof(ConnectionSettings), new PropertyMetadata(default));

    public DistributionProfilesViewModel DistributionProfilesViewModel
    {
      get => (DistributionProfilesViewModel)GetValue(DistributionProfilesViewModelProperty);
      set => SetValue(DistributionProfilesViewModelProperty, value);
    }

    /// <summary>
    /// Consulted on delete to learn whether the general distribution tab uses the selected setting.
    /// </summary>
    public static readonly DependencyProperty DistributionGeneralViewModelProperty = DependencyProperty.Register(
    nameof(DistributionGeneralViewModel), typeof(DistributionGeneralViewModel),
    typeof(ConnectionSettings), new PropertyMetadata(default));

    public DistributionGeneralViewModel DistributionGeneralViewModel
    {
      get => (DistributionGeneralViewModel)GetValue(DistributionGeneralViewModelProperty);
      set => SetValue(DistributionGeneralViewModelProperty, value);
    }

    public ConnectionSettings() { InitializeComponent(); }

    /// <summary>
    /// Removes the selected setting only when the user confirms and nothing refers to it. Otherwise
    /// a blocking window shows the referring profiles and the general-tab flag, and the list stays
    /// unchanged.
    /// </summary>
    private void DeleteSelectedItem()
    {
      try
      {
        if (lvwConnectionSettings.SelectedItem == null)
          return;

        var result = MessageBoxHelper.ShowCentered(
          Properties.Resources.MessageBoxDeleteQuestionDescription,
          Properties.Resources.MessageBoxDeleteQuestionCaption,
          MessageBoxButton.OKCancel,
          MessageBoxImage.Question,
          Window.GetWindow(this));

        if (result == MessageBoxResult.Cancel)
          return;

        var toDelete = lvwConnectionSettings.SelectedItem as BaseConnectionSetting;

        var profiles = DistributionProfilesViewModel.GetAllProfilesWithReferenceToConnectionSetting(toDelete);

        var isReferencedInGeneralTab = DistributionGeneralViewModel.IsConnectionSettingInUse(toDelete);

        // One referring profile or a general-tab reference is enough to block deletion.
        if (profiles.Any() || isReferencedInGeneralTab)
        {
          var deletionWindow = new wndConnectionSettingDeletionBlock(profiles, isReferencedInGeneralTab) { Owner = Window.GetWindow(this) };
          deletionWindow.ShowDialog();
        }
        else
        {
          // Release the name first, so UsedNames again holds only the names that remain in the
          // list.
          ConnectionSettingsViewModel.UsedNames.Remove(toDelete.Name);
          lvwConnectionSettings.RemoveAndUpdateSelectedItem(ViewModel.ConnectionSettings);
        }
      }
      catch (Exception ex)
      {
        // Failures are shown to the user with a fixed code and are not rethrown, so the key and
        // click handlers never see the exception.
        ErrorDialog.ShowError(ex, "595A", false);
      }
    }

    /// <summary>
    /// Opens the dialog that matches the selected setting and passes it the existing instance
    /// instead of a new one.
    /// </summary>
    private void EditSelected()
    {
      try
      {
        var selectedConnectionSetting = lvwConnectionSettings?.SelectedItem as BaseConnectionSetting;

        if (selectedConnectionSetting is null)
          return;

        // The setting's current name is out of UsedNames while its dialog is open. Afterwards the
        // name the object then holds is added back, so a rename swaps the old entry for the new
        // one, and a cancelled edit restores the same name.
        ConnectionSettingsViewModel.UsedNames.Remove(selectedConnectionSetting.Name);

        // Dispatch is by runtime type. A subclass not listed here opens no dialog, but its name
        // still goes through the remove-and-add.
        switch (selectedConnectionSetting)
        {
          case SmtpConnectionSetting s:
            new wndSmtpConnectionSetting(s) { Owner = Window.GetWindow(this) }.ShowDialog();
            break;

          case ServiceNowConnectionSetting s:
            new wndServiceNowConnectionSetting(s) { Owner = Window.GetWindow(this) }.ShowDialog();
            break;

          case JiraConnectionSetting s:
            new wndJiraConnectionSetting(s) { Owner = Window.GetWindow(this) }.ShowDialog();
            break;

          case CherwellConnectionSetting s:
            new wndCherwellConnectionSetting(s) { Owner = Window.GetWindow(this) }.ShowDialog();
            break;

          case TopDeskConnectionSetting s:
            new wndTopDeskConnectionSetting(s) { Owner = Window.GetWindow(this) }.ShowDialog();
            break;
        }

        ConnectionSettingsViewModel.UsedNames.Add(selectedConnectionSetting.Name);
        lvwConnectionSettings.FocusSelectedItem();
      }
      catch (Exception ex)
      {
        ErrorDialog.ShowError(ex, "9A35", false);
      }
    }

    private void CreateSmtpSetting()
    {
      // On success the setting to add is read from the window's SmtpConnectionSetting property.
      var window = new wndSmtpConnectionSetting { Owner = Window.GetWindow(this) };
      window.ShowDialog();
      // DialogResult != true treats both false and null (a window closed without a result) as
      // cancel, so nothing is added.
      if (window.DialogResult != true)
        return;

      AddConnectionSetting(window.SmtpConnectionSetting);
    }

    private void CreateServiceNowSetting()
    {
      var window = new wndServiceNowConnectionSetting { Owner = Window.GetWindow(this) };
      window.ShowDialog();
      if (window.DialogResult != true)
        return;

      AddConnectionSetting(window.ServiceNowConnectionSetting);
    }

    private void CreateJiraSetting()
    {
      var window = new wndJiraConnectionSetting { Owner = Window.GetWindow(this) };
      window.ShowDialog();
      if (window.DialogResult != true)
        return;

      AddConnectionSetting(window.JiraConnectionSetting);
    }

    private void CreateCherwellSetting()
    {
      var window = new wndCherwellConnectionSetting { Owner = Window.GetWindow(this) };
      window.ShowDialog();
      if (window.DialogResult != true)
        return;

      AddConnectionSetting(window.CherwellConnectionSetting);
    }

    private void CreateTopDeskSetting()
    {
      var window = new wndTopDeskConnectionSetting { Owner = Window.GetWindow(this) };
      window.ShowDialog();
      if (window.DialogResult != true)
        return;

      AddConnectionSetting(window.TopDeskConnectionSetting);
    }

    /// <summary>
    /// Shared tail of every Create method. It adds the setting and registers its name, then selects
    /// and focuses the new row so that Delete and Enter act on it.
    /// </summary>
    private void AddConnectionSetting(BaseConnectionSetting connectionSetting)
    {
      ViewModel.ConnectionSettings.Add(connectionSetting);
      ConnectionSettingsViewModel.UsedNames.Add(connectionSetting.Name);
      lvwConnectionSettings.SelectedItem = connectionSetting;
      lvwConnectionSettings.FocusSelectedItem();
    }

    /// <summary>
    /// The preview (tunnelling) event lets Delete and Enter reach these actions before the list
    /// view handles the keys. Other keys pass through, because e.Handled is never set.
    /// </summary>
    private void lvwConnectionSettings_PreviewKeyDown(object sender, KeyEventArgs e)
    {
      switch (e.Key)
      {
        case Key.Delete: DeleteSelectedItem(); break;
        case Key.Enter: EditSelected(); break;
      }
    }

    private void btnCreateSmtpSetting_Click(object sender, RoutedEventArgs e) => CreateSmtpSetting();

    private void miCreateSmtpSetting_Click(object sender, RoutedEventArgs e) => CreateSmtpSetting();

    private void btnCreateServiceNowSetting_Click(object sender, RoutedEventArgs e) => CreateServiceNowSetting();

    private void miCreateServiceNowSetting_Click(object sender, RoutedEventArgs e) => CreateServiceNowSetting();

    private void btnCreateJiraSetting_Click(object sender, RoutedEventArgs e) => CreateJiraSetting();

    private void miCreateJiraSetting_Click(object sender, RoutedEventArgs e) => CreateJiraSetting();

    private void btnCreateCherwellSetting_Click(object sender, RoutedEventArgs e) => CreateCherwellSetting();

    private void miCreateCherwellSetting_Click(object sender, RoutedEventArgs e) => CreateCherwellSetting();

    private void btnCreateTopDeskSetting_Click(object sender, RoutedEventArgs e) => CreateTopDeskSetting();

    private void miCreateTopDeskSetting_Click(object sender, RoutedEventArgs e) => CreateTopDeskSetting();

    /// <summary>
    /// Double-clicking anywhere in the list edits the current selection, and EditSelected returns
    /// early when nothing is selected.
    /// </summary>
    private void lvwConnectionSettings_MouseDoubleClick(object sender, MouseButtonEventArgs e) => EditSelected();

    private void btnDelete_Click(object sender, RoutedEventArgs e) => DeleteSelectedItem();

    private void btnEdit_Click(object sender, RoutedEventArgs e) => EditSelected();

    private void miEdit_Click(object sender, RoutedEventArgs e) => EditSelected();

    private void miDelete_Click(object sender, RoutedEventArgs e) => DeleteSelectedItem();
  }
}
