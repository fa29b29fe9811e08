' Shows a dialog that creates or edits one Address, which holds a name, a description and either a
' single IPv4 address or an IPv4 range. The constructors choose create or modify mode, then
' SetupUI sets the title and icon and InitDialogValues copies the address into the controls. Save
' validates the input, asks for confirmation if another stored address has the same name, then
' writes the controls back into the Address and sets DialogResult to OK so the caller can read the
' Address property. Closing any other way compares the controls with the Address and asks about
' unsaved changes, and can keep the form open.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Friend Class frmAddress

    ''' <summary>
    ''' Balloon callout used to report validation errors; it is hidden again once input passes.
    ''' </summary>
    Private _cp As CalloutProvider = New CalloutProvider(False)
    Private _selectedRemarkIDs As List(Of String)
    ''' <summary>
    ''' Loaded from Core.Addresses.List on the first save attempt and reused on later save clicks in
    ''' the same dialog.
    ''' </summary>
    Private _existingAddresses As Addresses
    ''' <summary>
    ''' Decides the title, the icon and whether the name box gets focus on load.
    ''' </summary>
    Private _editMode As EditMode
    ''' <summary>
    ''' Written only by UpdateIpChanges after a confirmed save, so until then it keeps the values
    ''' that CheckModifications compares against.
    ''' </summary>
    Private _address As Address

    Public ReadOnly Property Address() As Address
        Get
            Return _address
        End Get
    End Property

#Region "Init"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _address = Core.Address.CreateAddress(Guid.NewGuid)
        _selectedRemarkIDs = New List(Of String)
        _editMode = EditMode.Create
        ' SetupUI reads _editMode, so the mode must be assigned first, and InitDialogValues writes
        ' to controls, so it must follow InitializeComponent.
        SetupUI()
        InitDialogValues()

    End Sub

    ''' <summary>
    ''' Edits the given address; the controls start with its current values.
    ''' </summary>
    Public Sub New(ByVal address As Core.Address)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _address = address
        _selectedRemarkIDs = New List(Of String)
        _editMode = EditMode.Modify
        SetupUI()
        InitDialogValues()

    End Sub

    Private Sub SetupUI()
        Select Case _editMode
            Case EditMode.Create
                Text = My.Resources.Resources.frmIp_Title_CreateIp
                Icon = NativeMethods.IconFromBitmap(My.Resources.IpAdd)
            Case EditMode.Modify
                ' The title includes the address's current name, filled into the format string.
                Text = String.Format(My.Resources.Resources.frmIp_Title_EditIp, _address.Name)
                Icon = NativeMethods.IconFromBitmap(My.Resources.IpEdit)
        End Select
    End Sub

    Private Sub InitDialogValues()
        txtName.Text = _address.Name
        txtDescription.Text = _address.Description

        If TypeOf _address.Value Is PRIRADEX.aws.Admin.Core.IpAddress Then
            Dim ipAddress As PRIRADEX.aws.Admin.Core.IpAddress = _address.Value
            ' Setting Checked raises CheckedChanged, which enables the matching input controls.
            rdbIpAddress.Checked = True
            ipv4Address.IpAddress = ipAddress.Value
        ElseIf TypeOf _address.Value Is PRIRADEX.aws.Admin.Core.IpAddressRange Then
            Dim ipRange As PRIRADEX.aws.Admin.Core.IpAddressRange = _address.Value
            rdbIpRange.Checked = True
            ipv4RangeLowerAddress.IpAddress = ipRange.LowerAddress
            ipv4RangeUpperAddress.IpAddress = ipRange.UpperAddress
        Else
            ' A missing value or any other value type defaults to single-address mode with empty
            ' address fields.
            rdbIpAddress.Checked = True
        End If
    End Sub

#End Region

#Region "Input validation"

    ''' <summary>
    ''' Checks run in order and stop at the first failure: name first, then only the fields of the
    ''' selected mode. Each failure focuses the offending control, sets an error icon and shows the
    ''' callout.
    ''' </summary>
    Private Function IsValidUserInput() As Boolean
        errProvider.Clear()

        If txtName.Text.Trim.Length = 0 Then
            txtName.Select()
            Dim errMsg As String = String.Format(My.Resources.Common_RequiredField, lblName.Text.TrimEnd(":"c))
            errProvider.SetError(lblName, errMsg)
            _cp.Show(Me, My.Resources.Common_IncompleteInput, errMsg, False)
            Return False

        ElseIf rdbIpAddress.Checked Then
            If Not ipv4Address.IsValid Then
                ipv4Address.Select()
                Dim errMsg As String = My.Resources.frmIp_IsValidUserInput_ErrorInvalidIpAddress
                errProvider.SetError(rdbIpAddress, errMsg)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errMsg, False)
                Return False
            End If

        ElseIf rdbIpRange.Checked Then
            ' When both ends are invalid, one combined message is shown before the single-field
            ' checks.
            If Not ipv4RangeLowerAddress.IsValid AndAlso Not ipv4RangeUpperAddress.IsValid Then
                ipv4RangeLowerAddress.Select()
                Dim errMsg As String = My.Resources.frmIp_IsValidUserInput_ErrorInvalidIpRange
                errProvider.SetError(rdbIpRange, errMsg)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errMsg, False)
                Return False
            ElseIf Not ipv4RangeLowerAddress.IsValid Then
                ipv4RangeLowerAddress.Select()
                Dim errMsg As String = My.Resources.frmIp_IsValidUserInput_ErrorInvalidLowerAddress
                errProvider.SetError(rdbIpRange, errMsg)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errMsg, False)
                Return False
            ElseIf Not ipv4RangeUpperAddress.IsValid Then
                ipv4RangeUpperAddress.Select()
                Dim errMsg As String = My.Resources.frmIp_IsValidUserInput_ErrorInvalidUpperAddress
                errProvider.SetError(rdbIpRange, errMsg)
                _cp.Show(Me, My.Resources.Common_InvalidInput, errMsg, False)
                Return False
            End If

            Select Case IPv4TextBox.CompareIPAddresses(ipv4RangeLowerAddress.IpAddress, ipv4RangeUpperAddress.IpAddress)
                Case IPv4TextBox.ComparisonResult.Equal
                    ipv4RangeLowerAddress.Select()
                    Dim errMsg As String = My.Resources.frmIp_IsValidUserInput_ErrorStartAddressEqualsEndAddress
                    errProvider.SetError(rdbIpRange, errMsg)
                    _cp.Show(Me, My.Resources.Common_InvalidInput, errMsg, False)
                    Return False
                Case IPv4TextBox.ComparisonResult.LeftBigger
                    ipv4RangeLowerAddress.Select()
                    Dim errMsg As String = My.Resources.frmIp_IsValidUserInput_ErrorInvalidIpRange
                    errProvider.SetError(rdbIpRange, errMsg)
                    _cp.Show(Me, My.Resources.Common_InvalidInput, errMsg, False)
                    Return False
            End Select
        End If

        ' Reached only when every check for the selected mode has passed.
        _cp.Hide()
        Return True
    End Function

#End Region

#Region "Utils"

    ''' <summary>
    ''' Stores trimmed text and rebuilds the value from whichever mode is checked, replacing a value
    ''' of the other kind.
    ''' </summary>
    Private Sub UpdateIpChanges()
        _address.Name = txtName.Text.Trim
        _address.Description = txtDescription.Text.Trim

        If rdbIpAddress.Checked Then
            _address.Value = AddressValue.CreateIpAddress(ipv4Address.IpAddress)
        ElseIf rdbIpRange.Checked Then
            _address.Value = AddressValue.CreateIpAddressRange(ipv4RangeLowerAddress.IpAddress, ipv4RangeUpperAddress.IpAddress)
        End If
    End Sub

    Private Function CheckModifications() As Boolean
        ' Trimmed comparison, so adding only leading or trailing spaces does not count as a
        ' change.
        If txtName.Text.Trim <> _address.Name Then Return True
        If txtDescription.Text.Trim <> _address.Description Then Return True

        If _address.Value Is Nothing Then
            ' With no stored value, any non-empty IP field counts as a change.
            If ipv4Address.IsEmpty AndAlso ipv4RangeLowerAddress.IsEmpty AndAlso ipv4RangeUpperAddress.IsEmpty Then
                Return False
            Else
                Return True
            End If

        ElseIf TypeOf _address.Value Is PRIRADEX.aws.Admin.Core.IpAddress Then
            ' Switching to range mode counts as a change even if the range fields are empty.
            If Not rdbIpAddress.Checked Then Return True
            If CType(_address.Value, PRIRADEX.aws.Admin.Core.IpAddress).Value.Equals(ipv4Address.IpAddress) Then
                Return False
            Else
                Return True
            End If

        ElseIf TypeOf _address.Value Is Core.IpAddressRange Then
            If Not rdbIpRange.Checked Then Return True
            Dim ipRange As PRIRADEX.aws.Admin.Core.IpAddressRange = _address.Value
            If Not ipRange.LowerAddress.Equals(ipv4RangeLowerAddress.IpAddress) Then Return True
            If Not ipRange.UpperAddress.Equals(ipv4RangeUpperAddress.IpAddress) Then Return True
            Return False
        End If

        ' Values of any other type are reported as unchanged.
        Return False
    End Function

#End Region

#Region "IP events"

    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If _editMode = EditMode.Create Then
            txtName.Select()
        End If
    End Sub

    Private Sub ipTypeRadioButtons_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rdbIpAddress.CheckedChanged, rdbIpRange.CheckedChanged
        ' The handler fires for both buttons on every switch, once for the one losing its check;
        ' this guard makes only the newly checked button's event act.
        If DirectCast(sender, RadioButton).Checked Then
            If rdbIpAddress.Checked Then
                ipv4Address.Enabled = True
                ipv4RangeLowerAddress.Enabled = False
                ipv4RangeUpperAddress.Enabled = False
            ElseIf rdbIpRange.Checked Then
                ipv4Address.Enabled = False
                ipv4RangeLowerAddress.Enabled = True
                ipv4RangeUpperAddress.Enabled = True
            End If
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        If IsValidUserInput() Then
            If _existingAddresses Is Nothing Then
                _existingAddresses = Core.Addresses.List
            End If

            ' Starts as Yes so the save goes ahead when no name clash is found.
            Dim DialogResult As DialogResult = Windows.Forms.DialogResult.Yes
            For Each address As Core.Address In _existingAddresses.Values
                ' The ID test excludes the address being edited, so saving without renaming does
                ' not prompt. Only the first clash prompts, with No as the default button.
                If address.Name = txtName.Text.Trim AndAlso address.ID <> _address.ID Then
                    If rdbIpAddress.Checked Then
                        DialogResult = Windows.Forms.MessageBox.Show(Me, _
                            String.Format(My.Resources.frmIp_SaveIpClick_MessageBoxIpAddressExistsBody, txtName.Text.Trim), _
                            My.Resources.frmIp_SaveIpClick_MessageBoxExistsCaption, _
                            Windows.Forms.MessageBoxButtons.YesNo, _
                            Windows.Forms.MessageBoxIcon.Exclamation, _
                            Windows.Forms.MessageBoxDefaultButton.Button2)
                    Else
                        DialogResult = Windows.Forms.MessageBox.Show(Me, _
                            String.Format(My.Resources.frmIp_SaveIpClick_MessageBoxIpRangeExistsBody, txtName.Text.Trim), _
                            My.Resources.frmIp_SaveIpClick_MessageBoxExistsCaption, _
                            Windows.Forms.MessageBoxButtons.YesNo, _
                            Windows.Forms.MessageBoxIcon.Exclamation, _
                            Windows.Forms.MessageBoxDefaultButton.Button2)

                    End If
                    Exit For
                End If
            Next

            ' Answering No leaves the dialog open with its input untouched.
            If DialogResult = Windows.Forms.DialogResult.Yes Then
                UpdateIpChanges()
                ' Setting DialogResult closes the modal dialog, and the OK result makes
                ' FormClosing skip the unsaved-changes check.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    Private Sub frmIp_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Skipped when the application is exiting and after a successful save.
        If e.CloseReason <> CloseReason.ApplicationExitCall AndAlso Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            ' Starts as OK so a dialog without changes closes without a prompt.
            Dim DialogResult As DialogResult = Windows.Forms.DialogResult.OK
            If CheckModifications() Then
                Using frm As PRIRADEX.aws.Admin.UI.frmUnsavedChanges = New PRIRADEX.aws.Admin.UI.frmUnsavedChanges()
                    DialogResult = frm.ShowDialog()
                End Using
            End If

            ' OK, either from the prompt or because nothing changed, closes the form with Cancel;
            ' any other answer cancels the close.
            If DialogResult = Windows.Forms.DialogResult.OK Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Else
                e.Cancel = True
            End If
        End If
    End Sub

#End Region

End Class
