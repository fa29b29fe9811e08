''' <summary>
''' Shows a dialog reporting that the admin tool's version and the message database versions for
''' desktop, mobile and web clients differ between now and startup, listing each current and
''' previous value together with the data source. On load, it hides the panel of each client kind
''' that needs no update, splits the remaining columns evenly and shrinks the form. Each change to a
''' confirm checkbox re-checks all three. The continue button is enabled only when every visible one
''' is checked, and the warning panel switches between the reset text and the database-update text
''' with matching colors.
''' </summary>
Public Class frmUpdateDetected
    ''' <summary>
    ''' Set in the constructor before SetupUI runs, because SetupUI copies it into lblDataSource.
    ''' </summary>
    Private ReadOnly _dataSource As String

    Public Sub New(datasource As String)
        ' Dieser Aufruf ist für den Designer erforderlich.
        _dataSource = datasource

        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        SetupUI()
    End Sub

    Private Sub SetupUI()
        ' Starts with the reset text, which matches the state Checkbox_CheckedChanged sets when
        ' not every visible box is checked.
        lblAdminUpdateWarningContent.Text = My.Resources.frmUpdateDetected_AdminReset
        Dim appInformation As Core.ApplicationInformation = Core.ApplicationInformation.LoadCurrentApplicationInformation()
        Dim startupAppInformation As Core.StartupApplicationInformation = Core.ApplicationInformation.LoadStartupApplicationInformation()
        ' Each row pairs the current value with the value recorded at startup, so the user can
        ' compare them side by side; the web-client rows pass 2 instead of 3.
        lblAdminVersionCurrent.Text = appInformation.ApplicationVersion.ToStringOrNotAvailable(3)
        lblAdminVersionPrevious.Text = startupAppInformation.ApplicationVersion.ToStringOrNotAvailable(3)
        lblDesktopClientVersionCurrent.Text = appInformation.MessageDatabaseVersionDesktopClient.ToStringOrNotAvailable(3)
        lblDesktopClientVersionPrevious.Text = startupAppInformation.MessageDatabaseVersionDesktopClient.ToStringOrNotAvailable(3)
        lblMobileClientVersionCurrent.Text = appInformation.MessageDatabaseVersionMobileClient.ToStringOrNotAvailable(3)
        lblMobileClientVersionPrevious.Text = startupAppInformation.MessageDatabaseVersionMobileClient.ToStringOrNotAvailable(3)
        lblWebClientDesktopRemarksVersionCurrent.Text = appInformation.MessageDatabaseVersionDesktopRemarksWebClient.ToStringOrNotAvailable(2)
        lblWebClientDesktopRemarksVersionPrevious.Text = startupAppInformation.MessageDatabaseVersionDesktopRemarksWebClient.ToStringOrNotAvailable(2)
        lblWebClientMobileRemarksVersionCurrent.Text = appInformation.MessageDatabaseVersionMobileRemarksWebClient.ToStringOrNotAvailable(2)
        lblWebClientMobileRemarksVersionPrevious.Text = startupAppInformation.MessageDatabaseVersionMobileRemarksWebClient.ToStringOrNotAvailable(2)

        lblDataSource.Text = _dataSource
    End Sub

    ''' <summary>
    ''' Returns True for a hidden checkbox as well as a checked one, so a client panel hidden on
    ''' load never blocks confirmation.
    ''' </summary>
    Private Function IsCheckboxVisibleAndChecked(element As CheckBox) As Boolean
        Return Not element.Visible OrElse element.Checked
    End Function

    Private Sub Checkbox_CheckedChanged(sender As Object, e As EventArgs) _
            Handles cbxConfirmDesktopClientUpdate.CheckedChanged, cbxConfirmMobileClientUpdate.CheckedChanged, cbxConfirmWebClientUpdate.CheckedChanged
        ' AndAlso stops at the first visible, unchecked box, and any such box keeps the button
        ' disabled.
        Dim allClientEntriesConfirmed = IsCheckboxVisibleAndChecked(cbxConfirmDesktopClientUpdate) AndAlso
                                        IsCheckboxVisibleAndChecked(cbxConfirmMobileClientUpdate) AndAlso
                                        IsCheckboxVisibleAndChecked(cbxConfirmWebClientUpdate)
        btnContinueUpdate.Enabled = allClientEntriesConfirmed
        If allClientEntriesConfirmed Then
            tlpClientUpdateWarning.BackColor = Color.Pink
            lblAdminUpdateWarningContent.Text = My.Resources.frmUpdateDetected_AdminDatabaseUpdate
        Else
            tlpClientUpdateWarning.BackColor = SystemColors.Info
            lblAdminUpdateWarningContent.Text = My.Resources.frmUpdateDetected_AdminReset
        End If
    End Sub

    ''' <summary>
    ''' Decides which client panels stay visible by passing the current database versions to the
    ''' update checks on the startup information. The web check takes both remarks versions.
    ''' </summary>
    Private Sub FrmUpdateDetected_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim appInformation As Core.ApplicationInformation = Core.ApplicationInformation.LoadCurrentApplicationInformation()
        Dim startupAppInformation As Core.StartupApplicationInformation = Core.ApplicationInformation.LoadStartupApplicationInformation()
        Dim amountOfClientTables As Integer = 0
        If startupAppInformation.IsDesktopClientUpdateRequired(appInformation.MessageDatabaseVersionDesktopClient) Then
            amountOfClientTables += 1
        Else
            tlpDesktopClientsBorder.Visible = False
        End If
        If startupAppInformation.IsMobileClientUpdateRequired(appInformation.MessageDatabaseVersionMobileClient) Then
            amountOfClientTables += 1
        Else
            tlpMobileClientsBorder.Visible = False
        End If
        If startupAppInformation.IsWebClientUpdateRequired(appInformation.MessageDatabaseVersionDesktopRemarksWebClient,
                                                           appInformation.MessageDatabaseVersionMobileRemarksWebClient) Then
            amountOfClientTables += 1
        Else
            tlpWebClientsBorder.Visible = False
        End If
        ' Each visible panel's column gets an equal percentage share; for example, two visible
        ' panels get 50 each.
        Dim widthForEachTable As Single = CSng(100 / amountOfClientTables)
        Dim widthOfInvisibleElements As Integer = 0

        ' The warning border is skipped so its column style keeps the designer settings. Every
        ' other column is resized, and hidden columns collapse to 0 percent.
        For Each element As Control In tlpClients.Controls
            If element.Name = tlpClientUpdateWarningBorder.Name Then
                Continue For
            End If
            Dim column As Integer = tlpClients.GetColumn(element)
            Dim columnStyle As ColumnStyle = tlpClients.ColumnStyles(column)
            If element.Visible Then
                columnStyle.Width = widthForEachTable
                columnStyle.SizeType = SizeType.Percent
            Else
                widthOfInvisibleElements += element.Width
                columnStyle.Width = 0
                columnStyle.SizeType = SizeType.Percent
            End If
        Next
        ' Half the hidden panels' combined width is taken off the form, so a 400 px panel removes 200 px.
        Dim newMinimumSize As New Size(Size.Width - CInt(widthOfInvisibleElements * 0.5), Size.Height)
        ' MinimumSize is lowered before Size is assigned so the new, smaller size is not held back
        ' by the old minimum, and the user cannot shrink the form below it afterward.
        MinimumSize = newMinimumSize
        Size = newMinimumSize
    End Sub
End Class
