' Shows the mobile devices of one remark group in the mdsDevices control and offers reload,
' clean-up, subscriptions, delete and an optional tutorial as options. On Load the designer
' controls are built first, then options, shortcuts and the control's group and read-only flag are
' set. Showing starts the data load, while Refreshing and Closing are passed on to the control.
' Selection changes raise ItemChanged with Nothing, and CheckItemEnabled derives each option's
' enabled state from admin mode and the current selection.
Imports PRIRADEX.aws.Admin.Core

Partial Friend Class MobileDeviceList
    Inherits ContentBase
    Implements IChangeableOptions

#Region " NESTED TYPES "

    ''' <summary>
    ''' Used as option IDs at registration, and CheckItemEnabled switches on them.
    ''' </summary>
    Private Enum OptionKeys
        Reload
        CleanUpDevicesRegisteredByMail
        Delete
        Subscriptions
        Help
    End Enum

#End Region

#Region " EVENTS "

    Public Event ItemChanged As IChangeableOptions.ItemChangedEventHandler Implements IChangeableOptions.ItemChanged

#End Region

#Region " FIELDS "

    ''' <summary>
    ''' The group from the constructor, handed to the device control and to every dialog this page
    ''' opens.
    ''' </summary>
    Private ReadOnly _remarkGroup As MobileRemarkGroup

#End Region

#Region " CONSTRUCTORS "

    Public Sub New(ByVal remarkGroup As MobileRemarkGroup)
        MyBase.New(My.Resources.MobileDeviceList_FormTitle, My.Resources.MobileRemarkGroupBig)

        Me._remarkGroup = remarkGroup
    End Sub

#End Region

#Region " PRIVATE METHODS "

    Private Sub SetupUI()
        Me.mdsDevices.RemarkGroup = Me._remarkGroup
        ' Without admin mode the list is read-only, matching the read-only info shown on Load.
        Me.mdsDevices.ReadOnly = Not ApplicationSettings.IsAdminModeEnabled
    End Sub

    ''' <summary>
    ''' Reload is registered with a fixed True, while the clean-up flag takes admin mode at
    ''' registration time. Subscriptions and Delete are item options whose state comes from
    ''' CheckItemEnabled.
    ''' </summary>
    Private Sub RegisterOptions()
        ' Daten neu laden 
        Me.OptionsManager.RegisterOption(OptionKeys.Reload, New ContentOption(My.Resources.MobileDeviceList_Option_Reload, My.Resources.Refresh, True, Sub() Me.mdsDevices.ReloadDevices(False), Nothing, True))

        ' Bereinigung per Mail angemeldeter Geräte 
        Me.OptionsManager.RegisterOption(OptionKeys.CleanUpDevicesRegisteredByMail, New ContentOption(My.Resources.MobileDeviceList_Option_CleanUpDevicesRegisteredByMail, My.Resources.Delete, True, AddressOf Me.OpenCleanUpDevicesRegisteredByMail, Me, ApplicationSettings.IsAdminModeEnabled))

        ' Details
        Me.OptionsManager.RegisterOption(OptionKeys.Subscriptions, New ItemOption(My.Resources.MobileDeviceList_Option_Subscriptions, My.Resources.MobileDeviceSubscriptions, AddressOf Me.OpenDeviceDetails, Me))

        ' Löschen
        Me.OptionsManager.RegisterOption(OptionKeys.Delete, New ItemOption(My.Resources.MobileDeviceList_Option_Delete, My.Resources.Delete, AddressOf Me.RemoveDevice, Me))

        ' Without ShowTutorial the Help key is never registered.
        If My.Settings.ShowTutorial Then
            Me.OptionsManager.RegisterOption(OptionKeys.Help, New GlobalOption(My.Resources.Common_Option_VideoTutorial, My.Resources.Tutorial, AddressOf Me.Help))
        End If
    End Sub

    Private Sub RegisterShortcuts()
        Me.ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Search, Sub() Me.mdsDevices.FocusSearch()))
        Me.ShortcutManager.RegisterShortcut(New ShortcutAction(Shortcut.Refresh, Sub() Me.mdsDevices.ReloadDevices(False)))
    End Sub

    ''' <summary>
    ''' Delete needs at least one selected device and Subscriptions exactly one, both only in admin
    ''' mode. For example, with two devices selected Delete is enabled and Subscriptions is not.
    ''' </summary>
    Private Sub CheckItemEnabled(ByVal [option] As OptionBase, ByVal item As Object) Implements IChangeableOptions.CheckItem
        Select Case [option].ID
            Case OptionKeys.Delete
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso Me.mdsDevices.SelectedDevices.Count > 0
            Case OptionKeys.Subscriptions
                [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso Me.mdsDevices.SelectedDevices.Count = 1
            Case OptionKeys.Reload
                [option].Enabled = True
            Case OptionKeys.CleanUpDevicesRegisteredByMail
                Try
                    ' Needs at least one domain registration whose status is Verified. Any
                    ' exception while reading the registrations is logged under its code and
                    ' leaves the option disabled.
                    [option].Enabled = ApplicationSettings.IsAdminModeEnabled AndAlso Me._remarkGroup.DomainRegistrations.Any(Function(currentDomainRegistration) currentDomainRegistration.Value.Status = DomainRegistration.RegistrationStatus.Verified)
                Catch ex As Exception
                    Logger.Instance.Log(ex, "FB30")
                    [option].Enabled = False
                End Try
            ' Help and any unknown ID end up disabled here.
            Case Else
                [option].Enabled = False
        End Select
    End Sub

    Private Sub ContentShowing() Handles Me.Showing
        ' Daten laden starten 
        Me.mdsDevices.StartLoading()
    End Sub

    Private Sub ContentRefreshing() Handles Me.Refreshing
        Me.mdsDevices.RefreshView()
    End Sub

    Private Sub ContentClosing() Handles Me.Closing
        Me.mdsDevices.CloseView()
    End Sub

    ''' <summary>
    ''' Rechecks admin mode and selection itself, because the control's deletion request also
    ''' reaches it without going through the option state. The question is singular for one device
    ''' (showing its ShortId) and plural otherwise; three devices format the plural text with "3".
    ''' </summary>
    Private Sub RemoveDevice()
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim selectedDevices As List(Of MobileDevice) = Me.mdsDevices.SelectedDevices

            If selectedDevices.Any Then
                Dim sQuestion As String = Nothing
                If selectedDevices.Count = 1 Then
                    ' Das Gerät "~ID" löschen?
                    sQuestion = String.Format(My.Resources.MobileDeviceList_MessageBox_DeleteDevice, selectedDevices(0).ShortId)
                Else
                    ' Diese ~Count Geräte löschen?
                    sQuestion = String.Format(My.Resources.MobileDeviceList_MessageBox_DeleteDevices, selectedDevices.Count.ToString())
                End If

                ' Sicherheitsabfrage 
                Using frm As New frmEntryConfirmation(sQuestion, Nothing, Nothing, Nothing, Nothing)

                    ' Any result except Cancel counts as confirmation. The deregistration dialog
                    ' then runs, and afterwards the rows are removed whatever that dialog
                    ' returned.
                    If frm.ShowDialog() <> Windows.Forms.DialogResult.Cancel Then
                        Using frmLocked As New frmDeviceDeregistration(Me._remarkGroup, selectedDevices)
                            frmLocked.ShowDialog()
                        End Using

                        Me.mdsDevices.RemoveRows(selectedDevices.Select(Function(device) device.Id).ToList())
                        ' Called directly so ItemChanged fires after the rows are gone and the
                        ' option states follow the new selection.
                        Me.mdsDevices_MobileDeviceSelectionChanged(Me.mdsDevices, EventArgs.Empty)
                    End If
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the first selected device; with nothing selected nothing opens.
    ''' </summary>
    Private Sub OpenDeviceDetails()
        If ApplicationSettings.IsAdminModeEnabled Then
            Dim selectedDevice As MobileDevice = Me.mdsDevices.SelectedDevices.FirstOrDefault

            If selectedDevice IsNot Nothing Then
                Using frm As New frmMobileDeviceSubscriptions(Me._remarkGroup, selectedDevice)
                    frm.ShowDialog(Me)
                End Using
            End If
        End If
    End Sub

    Private Sub OpenCleanUpDevicesRegisteredByMail()
        If ApplicationSettings.IsAdminModeEnabled Then
            Using frmCleanUp As New frmCleanUpMobileDevicesRegisterdByMail(Me._remarkGroup)

                ' The list is reloaded only when the clean-up dialog returns OK.
                If frmCleanUp.ShowDialog(Me) = DialogResult.OK Then
                    Me.mdsDevices.ReloadDevices(False)
                End If
            End Using
        End If
    End Sub

#End Region

#Region " EVENT HANDLERS "

    Private Sub mdsDevices_ItemDeletionRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles mdsDevices.ItemDeletionRequest
        Me.RemoveDevice()
    End Sub

    Private Sub mdsDevices_ItemSubscriptionsRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles mdsDevices.ItemSubscriptionsRequest
        Me.OpenDeviceDetails()
    End Sub

    ''' <summary>
    ''' Activating an item opens the same subscriptions dialog as the subscriptions request.
    ''' </summary>
    Private Sub mdsDevices_ItemSelectionRequest(ByVal sender As Object, ByVal e As System.EventArgs) Handles mdsDevices.ItemSelectionRequest
        Me.OpenDeviceDetails()
    End Sub

    Private Sub mdsDevices_MobileDeviceSelectionChanged(sender As Object, e As EventArgs) Handles mdsDevices.SelectionChanged
        RaiseEvent ItemChanged(Nothing)
    End Sub

    Private Sub MobileDeviceList_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' InitializeComponent runs here rather than in the constructor, so mdsDevices exists only
        ' from this point, before the registrations and SetupUI below use it.
        Me.InitializeComponent()
        Me.ShowReadOnlyInfo = Not ApplicationSettings.IsAdminModeEnabled
        Me.RegisterOptions()
        Me.RegisterShortcuts()
        Me.SetupUI()
    End Sub

#End Region

End Class
