Imports PRIRADEX.aws.Admin.Core


Public Class frmDirectoryService
    Private _cp As New Utils.UI.Forms.CalloutProvider(False)

    ''' <summary>
    ''' Stores information about the selectable items to choose the directory type.
    ''' </summary>
    Private Structure DirectoryServiceTypeItem
        Public Property Caption() As String
        Public Property Value() As DirectoryServiceType
    End Structure

    ''' <summary>
    ''' The source used to populate this form with to edit. This source will
    ''' not be modified when Save is called.
    ''' </summary>
    Private _source As DirectoryServiceSource

    ''' <summary>
    ''' Nothing for an empty form until Save succeeds.
    ''' </summary>
    Public ReadOnly Property DirectoryService() As DirectoryServiceSource
        Get
            Return Me._source
        End Get
    End Property


#Region " Constructors "
    ''' <summary>
    ''' Open for an empty form
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        SetupUI()
    End Sub

    ''' <summary>
    ''' Open with the specified source object
    ''' </summary>
    ''' <param name="sourceEntity">The directory service source that should be edited with this form</param>
    Public Sub New(ByVal sourceEntity As DirectoryServiceSource)
        ' Must be set before SetupUI, which reads it.
        _source = sourceEntity
        InitializeComponent()
        SetupUI()
    End Sub
#End Region

#Region " UI "
    ''' <summary>
    ''' Populates the UI elements with the data from the DirectoryService, if supplied.
    ''' </summary>
    Private Sub SetupUI()
        If _source IsNot Nothing Then
            ' Unknown types leave the designer default, Active Directory, selected.
            Me.SelectSourceType(_source.Type)
            txtServer.Text = _source.Server
            txtPort.Text = If(_source.Port.HasValue, _source.Port.Value.ToString(), String.Empty)
            cbxUseSSL.Checked = _source.UseSSL
            ' IgnoreCertificateErrors is shown only together with UseSSL. The same rule is applied
            ' when saving.
            cbxIgnoreCertificateErrors.Checked = _source.UseSSL AndAlso _source.IgnoreCertificateErrors
            cbxSubmitDirectoryServiceInformationToClients.Checked = _source.SubmitDirectoryServiceInformationToClients

            txtNotice.Text = _source.Notice

            If _source.Credentials IsNot Nothing Then
                rdbCredentials.Checked = True
                txtUsername.Text = _source.Credentials.Username
                txtPassword.Text = _source.Credentials.Password
            Else
                rdbDefaultAuthentication.Checked = True
            End If
        Else
            Me.txtServer.Select()
        End If
    End Sub

    ''' <summary>
    ''' Checks if the user-input is valid, i.e. enough information was entered.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean
        ' Validation stops at the first failing field, so old marks are cleared and only that
        ' field shows an error.
        errProvider.Clear()

        Dim message As String

        If String.IsNullOrEmpty(Me.txtServer.Text.Trim()) Then
            ' TrimEnd removes trailing colons from the label, e.g. "Server:" becomes "Server".
            message = String.Format(My.Resources.Common_RequiredField, Me.lblServer.Text.TrimEnd(":"))
            Me.errProvider.SetError(Me.lblServer, message)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
            Return False
        End If

        Dim txtPort As String = Me.txtPort.Text.Trim()
        Dim port As Integer
        ' An empty port is allowed. Otherwise the text must parse as Int32: "-1" and "70000" pass,
        ' "99999999999" fails on overflow.
        If Not String.IsNullOrEmpty(txtPort) AndAlso Not Integer.TryParse(txtPort, port) Then
            message = String.Format(My.Resources.Common_InvalidInputInField, Me.lblPort.Text.TrimEnd(":"))
            Me.errProvider.SetError(Me.lblPort, message)
            _cp.Show(Me, My.Resources.Common_InvalidInput, message, False)
            Return False
        End If

        If Me.rdbCredentials.Checked Then
            If String.IsNullOrEmpty(Me.txtUsername.Text.Trim()) Then
                message = String.Format(My.Resources.Common_RequiredField, Me.lblUsername.Text.TrimEnd(":"))
                Me.errProvider.SetError(Me.lblUsername, message)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
                Return False
            End If
            ' The password is not trimmed, so whitespace-only passwords pass. This matches the
            ' untrimmed value saved and compared.
            If String.IsNullOrEmpty(Me.txtPassword.Text) Then
                message = String.Format(My.Resources.Common_RequiredField, Me.lblPassword.Text.TrimEnd(":"))
                Me.errProvider.SetError(Me.lblPassword, message)
                _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
                Return False
            End If
        End If

        _cp.Hide()
        Return True
    End Function

    ''' <summary>
    ''' Determines if user changes were made, e.g. to ask before the form is closed and changes are discarded
    ''' </summary>
    Private Function CheckModifications() As Boolean
        If Me._source Is Nothing Then
            ' Comparing with Nothing compares with the enum's zero value, so this only counts a
            ' selected type whose value is not zero.
            If Me.GetSelectedSourceType() <> Nothing Then
                Return True
            End If
            If Not String.IsNullOrEmpty(Me.txtServer.Text.Trim()) Then
                Return True
            End If
            If Not String.IsNullOrEmpty(Me.txtPort.Text.Trim()) Then
                Return True
            End If
            If Me.cbxUseSSL.Checked Then
                Return True
            End If
            If Me.cbxSubmitDirectoryServiceInformationToClients.Checked Then
                Return True
            End If
            If Not Me.rdbDefaultAuthentication.Checked Then
                Return True
            End If
            If Not String.IsNullOrEmpty(Me.txtNotice.Text.Trim()) Then
                Return True
            End If
        Else
            If Me._source.Type <> Me.GetSelectedSourceType() Then
                Return True
            End If
            ' VB string comparison treats Nothing as equal to "", so a source with no Server still
            ' matches an empty field. The saved value is trimmed the same way.
            If Me.txtServer.Text.Trim() <> Me._source.Server Then
                Return True
            End If
            ' Port is compared as text. A stored 389 against an entered "0389" counts as a change,
            ' while an empty field matches only a source without a port.
            If (Not Me._source.Port.HasValue AndAlso Not String.IsNullOrEmpty(Me.txtPort.Text.Trim())) OrElse
                (Me._source.Port.HasValue AndAlso Me._source.Port.Value.ToString() <> Me.txtPort.Text.Trim()) Then
                Return True
            End If
            If Me.cbxUseSSL.Checked <> Me._source.UseSSL Then
                Return True
            End If
            ' The ignore flag only counts while SSL is checked, matching how it is loaded and
            ' saved.
            If Me.cbxUseSSL.Checked AndAlso Me.cbxIgnoreCertificateErrors.Checked <> Me._source.IgnoreCertificateErrors Then
                Return True
            End If
            If Me.cbxSubmitDirectoryServiceInformationToClients.Checked <> Me._source.SubmitDirectoryServiceInformationToClients Then
                Return True
            End If
            If Me.rdbDefaultAuthentication.Checked Then
                If Me._source.Credentials IsNot Nothing Then
                    Return True
                End If
            Else
                If Me._source.Credentials Is Nothing Then
                    Return True
                End If
                If Me.txtUsername.Text.Trim() <> Me._source.Credentials.Username Then
                    Return True
                End If
                ' Compared untrimmed, the same way it is saved.
                If Me.txtPassword.Text <> Me._source.Credentials.Password Then Return True
            End If
            If Me.txtNotice.Text.Trim() <> Me._source.Notice Then
                Return True
            End If
        End If


        Return False
    End Function

    ''' <summary>
    ''' Updates the given source object with the UI values. To save changes, provide a new instance
    ''' or an existing one of the same type
    ''' </summary>
    ''' <param name="source">The DirectorySeviceSource object to update with the currently entered values</param>
    Private Sub UpdateDirectoryServiceValues(ByVal source As DirectoryServiceSource)
        Dim selectedType As DirectoryServiceType = Me.GetSelectedSourceType()

        source.Type = selectedType

        source.Server = Me.txtServer.Text.Trim()

        Dim txtPort As String = Me.txtPort.Text.Trim()
        If String.IsNullOrEmpty(txtPort) Then
            source.Port = Nothing
        Else
            ' Integer.Parse relies on IsValidUserInput having accepted this text. Without that
            ' check, non-numeric text throws here.
            source.Port = Integer.Parse(txtPort)
        End If

        source.UseSSL = Me.cbxUseSSL.Checked
        ' IgnoreCertificateErrors is stored as False whenever SSL is off, whatever the checkbox
        ' shows.
        source.IgnoreCertificateErrors = Me.cbxUseSSL.Checked AndAlso Me.cbxIgnoreCertificateErrors.Checked

        source.SubmitDirectoryServiceInformationToClients = Me.cbxSubmitDirectoryServiceInformationToClients.Checked

        If Me.rdbDefaultAuthentication.Checked Then
            source.Credentials = Nothing
        Else
            source.Credentials = Core.DirectoryServiceCredentials.Create(Me.txtUsername.Text.Trim(), Me.txtPassword.Text)
        End If

        source.Notice = Me.txtNotice.Text.Trim()
    End Sub


#End Region

#Region " Type Selection "
    ''' <summary>
    ''' Tries to find the item corresponding to the given directory server type and select it
    ''' </summary>
    Private Sub SelectSourceType(ByVal type As DirectoryServiceType)

        Select Case type
            Case DirectoryServiceType.ActiveDirectory
                rdbActiveDirectory.Checked = True
            Case DirectoryServiceType.eDirectory
                rdbEDirectory.Checked = True
        End Select
    End Sub

    Private Function GetSelectedSourceType() As DirectoryServiceType
        If rdbActiveDirectory.Checked Then
            Return DirectoryServiceType.ActiveDirectory
        ElseIf rdbEDirectory.Checked Then
            Return DirectoryServiceType.eDirectory
        End If
        ' Nothing here is the enum's zero value, not a null. Callers cannot tell it apart from a
        ' member whose value is zero.
        Return Nothing
    End Function
#End Region

#Region "Connection Testing"
    ''' <summary>
    ''' Updates the UI to show that a connection test is under way
    ''' </summary>
    Private Sub ShowConnectionTestProgress()
        btnConnectionTest.Enabled = False
        pbxStatus.Image = My.Resources.Loading
        pbxStatus.Visible = True
        lnkStatus.Text = My.Resources.Common_BlockReason_Connecting
        lnkStatus.Enabled = False
        lnkStatus.Visible = True
        ' Clears any earlier exception, so clicking the link cannot show a stale error.
        lnkStatus.Tag = Nothing

        pnlConnectionTest.Visible = True
    End Sub

    ''' <summary>
    ''' Updates the UI to show the result of the connection test
    ''' </summary>
    ''' <param name="message">The message to show to the user, e.g. that the test was successful or that it failed</param>
    ''' <param name="ex">An exception that contains the details of the error, or null</param>
    Private Sub ShowConnectionTestResult(ByVal message As String, ByVal ex As Exception)
        ' The status icon and text stay visible until the next test.
        btnConnectionTest.Enabled = True
        lnkStatus.Text = message
        If ex IsNot Nothing Then
            pbxStatus.Image = My.Resources.Warning
            lnkStatus.Enabled = True
            ' lnkStatus_LinkClicked reads the exception from Tag to show its details.
            lnkStatus.Tag = ex
        Else
            pbxStatus.Image = My.Resources.Information
            lnkStatus.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Tests the current settings, this can take a while so we offload it into a thread
    ''' </summary>
    Private Sub TestConnection()
        ' Invalid input returns before the button is disabled, so the button stays usable.
        If Not IsValidUserInput() Then Exit Sub
        Me.ShowConnectionTestProgress()

        Dim credentials As DirectoryServiceCredentials = Nothing
        If rdbCredentials.Checked Then
            credentials = New DirectoryServiceCredentials(Me.txtUsername.Text.Trim(), String.Empty)
            credentials.Password = Me.txtPassword.Text
        End If

        Dim txtPort As String = Me.txtPort.Text.Trim()
        Dim port As Integer? = Nothing
        If Not String.IsNullOrEmpty(txtPort) Then
            port = Integer.Parse(txtPort)
        End If

        ' The test uses a separate source with a new Guid, so testing never writes to _source.
        Dim directoryService As DirectoryServiceSource = DirectoryServiceSource.CreateDirectoryServiceSource(Guid.NewGuid(), Me.GetSelectedSourceType())
        Me.UpdateDirectoryServiceValues(directoryService)

        Dim del As New Action(
             Sub() directoryService.GetConnection()
         )

        ' Delegate.BeginInvoke runs GetConnection on a thread-pool thread. TestConnectionCallback
        ' therefore runs off the UI thread, and every control update has to go through Invoke.
        del.BeginInvoke(AddressOf Me.TestConnectionCallback, Nothing)
    End Sub

    ''' <summary>
    ''' Callback-Method for the asynchronous connection-test
    ''' </summary>
    Private Sub TestConnectionCallback(ByVal ar As IAsyncResult)
        Try
            ' The AsyncResult cast recovers the Action that BeginInvoke was called on, since no
            ' state object was passed. EndInvoke must be called on that same delegate.
            Dim del As Action = CType(CType(ar, Runtime.Remoting.Messaging.AsyncResult).AsyncDelegate, Action)

            Threading.Thread.Sleep(100)
            ' EndInvoke rethrows any exception thrown by GetConnection on the worker thread, so a
            ' failed connection ends up in the Catch block below.
            del.EndInvoke(ar)

            ' Invoke needs a window handle. The check skips the UI update when the form has no
            ' handle.
            If Me.IsHandleCreated Then
                Me.Invoke(New Action(AddressOf Me.ConnectionTestSuccessful))
            End If
        Catch ex As Exception
            Logger.Instance.Log(ex, "7569")
            If Me.IsHandleCreated Then
                Me.Invoke(New Action(Of Exception)(AddressOf Me.ConnectionTestFailed), ex)
            End If
        End Try
    End Sub

    Private Sub ConnectionTestSuccessful()
        ShowConnectionTestResult(My.Resources.Common_ConnectionSuccessful, Nothing)
    End Sub

    Private Sub ConnectionTestFailed(ByVal ex As Exception)
        ShowConnectionTestResult(My.Resources.Common_ConnectionFailed, ex)
    End Sub
#End Region

#Region " Event Handler "
    ''' <summary>
    ''' Initialization
    ''' </summary>
    Private Sub From_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If _source Is Nothing Then
            Me.txtServer.Select()
        End If
    End Sub

    Private Sub authenticationRadioButtons_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdbDefaultAuthentication.CheckedChanged, rdbCredentials.CheckedChanged
        ' Both radio buttons share this handler, so the credential fields are enabled only while
        ' rdbCredentials is checked.
        Me.pnlCredentials.Enabled = Me.rdbCredentials.Checked
    End Sub


    Private Sub cbxSSL_CheckedChanged(sender As Object, e As EventArgs) Handles cbxUseSSL.CheckedChanged
        ' The ignore option is only editable while SSL is checked.
        Me.cbxIgnoreCertificateErrors.Enabled = Me.cbxUseSSL.Checked
    End Sub

    ''' <summary>
    ''' Tests the connection and verifies its validity
    ''' </summary>
    Private Sub btnConnectionTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnectionTest.Click
        TestConnection()
    End Sub

    ''' <summary>
    ''' Shows a message box with the error details, if available
    ''' </summary>
    Private Sub lnkStatus_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lnkStatus.LinkClicked
        If TypeOf lnkStatus.Tag Is Exception Then
            Dim ex As Exception = CType(Me.lnkStatus.Tag, Exception)
            Utils.UI.Forms.ErrorDialog.ShowError(Me, ex, ex.Message)
        End If
    End Sub

    ''' <summary>
    ''' Creates a DirectoryServiceSource with the entered information
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' Validation must run first, because UpdateDirectoryServiceValues parses the port without
        ' checking it.
        If Not IsValidUserInput() Then Exit Sub

        If Not Me.CheckModifications() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Ignore
            Exit Sub
        End If

        If _source Is Nothing Then
            ' A new source gets its type here and all other values in the next step.
            Me._source = DirectoryServiceSource.CreateDirectoryServiceSource(Guid.NewGuid(), Me.GetSelectedSourceType())
        End If

        Me.UpdateDirectoryServiceValues(Me._source)

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Validations before form will be closed
    ''' </summary>
    Private Sub frmEmailAddress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saving sets DialogResult to OK, or to Ignore without changes, which closes the dialog
        ' without a prompt. Cancel, the close box and other reasons still run the check for unsaved
        ' changes.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso Me.DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso Me.DialogResult <> System.Windows.Forms.DialogResult.Ignore Then
            Dim result As DialogResult = DialogResult.OK
            If CheckModifications() Then
                Using unsavedChangesDialog As New frmUnsavedChanges()
                    result = unsavedChangesDialog.ShowDialog()
                End Using
            End If

            ' Without modifications result stays OK and the dialog closes as cancelled.
            If result = DialogResult.OK Then
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Else
                ' Keeps the dialog open when the user does not confirm discarding the changes.
                e.Cancel = True
            End If
        End If
    End Sub

#End Region


End Class
