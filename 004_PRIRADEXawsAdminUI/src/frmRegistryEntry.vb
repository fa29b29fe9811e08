Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one registry entry of the pool; the counterpart of frmRegistryEntryDetails.
''' A Key entry checks only the key path; a Value entry also checks a named value.
''' </summary>
Public Class frmRegistryEntry

    ''' <summary>
    ''' The five root key names offered in cbxHive. In Create mode the first one is preselected.
    ''' </summary>
    Private Shared ReadOnly HIVES As String() = {"HKEY_LOCAL_MACHINE", "HKEY_CURRENT_USER", "HKEY_CLASSES_ROOT", "HKEY_USERS", "HKEY_CURRENT_CONFIG"}

    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    Private ReadOnly _editMode As EditMode
    ''' <summary>
    ''' Fixed for the form's lifetime. In Create mode it is a new entry made in the constructor, and
    ''' only btnSave_Click writes to it.
    ''' </summary>
    Private ReadOnly _entry As RegistryEntry

    ''' <summary>
    ''' The created or changed entry; valid after OK.
    ''' </summary>
    Public ReadOnly Property RegistryEntry As RegistryEntry
        Get
            Return _entry
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        ' A fresh ID is assigned up front. The entry joins no pool here; frmPoolBrowser, for
        ' example, adds and stores it after OK.
        _entry = RegistryEntry.CreateRegistryEntry(Guid.NewGuid())
        _editMode = EditMode.Create
        SetupUI()
    End Sub

    Public Sub New(registryEntry As RegistryEntry)
        InitializeComponent()
        _entry = registryEntry
        _editMode = EditMode.Modify
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Me.Text = If(_editMode = EditMode.Create, My.Resources.frmRegistryEntry_Title_Create, My.Resources.frmRegistryEntry_Title_Edit)
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Registry)

        cbxHive.Items.AddRange(HIVES)
        ' Every comparison type is offered. The value types, filled next, exclude Unknown, so it
        ' can never be chosen.
        For Each t As RegistryComparisonType In [Enum].GetValues(GetType(RegistryComparisonType))
            cbxComparisonType.Items.Add(t)
        Next
        For Each t As RegistryValueType In [Enum].GetValues(GetType(RegistryValueType))
            If t <> RegistryValueType.Unknown Then cbxValueType.Items.Add(t)
        Next
        For Each t As RegistryValueComparisonType In [Enum].GetValues(GetType(RegistryValueComparisonType))
            cbxValueComparisonType.Items.Add(t)
        Next

        If _editMode = EditMode.Modify Then
            txtName.Text = _entry.Name
            txtDescription.Text = _entry.Description
            ' A stored hive name outside HIVES is added to the list so that SelectedItem can show
            ' it. An empty hive leaves the combo box without a selection.
            If Not cbxHive.Items.Contains(_entry.Hive) AndAlso Not String.IsNullOrEmpty(_entry.Hive) Then cbxHive.Items.Add(_entry.Hive)
            cbxHive.SelectedItem = _entry.Hive
            txtPath.Text = _entry.Path
            cbxComparisonType.SelectedItem = _entry.ComparisonType
            Dim value = _entry.ComparisonValue
            ' Nothing for Key entries; the value controls then get the defaults set below.
            If value IsNot Nothing Then
                txtValueName.Text = value.Name
                cbxValueType.SelectedItem = value.Type
                cbxValueComparisonType.SelectedItem = value.ComparisonType
                txtValue.Text = GetValueText(value)
            End If
        Else
            cbxHive.SelectedIndex = 0
            cbxComparisonType.SelectedItem = RegistryComparisonType.Key
        End If
        ' These defaults apply in Create mode and to Key entries, so CreateComparisonValue always
        ' finds both combo boxes set.
        If cbxValueType.SelectedItem Is Nothing Then cbxValueType.SelectedItem = RegistryValueType.String
        If cbxValueComparisonType.SelectedItem Is Nothing Then cbxValueComparisonType.SelectedItem = RegistryValueComparisonType.Exact
        ' Sets the enabled state for the loaded or default comparison type.
        UpdateValueControls()
    End Sub

    Private Shared Function GetValueText(value As RegistryComparisonValue) As String
        Select Case True
            ' The multi-line case is tested first, so a multi-line value is joined with line
            ' breaks even if it would also match a later case. For example, {"a","b"} becomes "a",
            ' a line break, then "b". Unmatched types give an empty text.
            Case TypeOf value Is RegistryComparisonValueMultiLineString
                Dim lines = DirectCast(value, RegistryComparisonValueMultiLineString).Value
                Return If(lines Is Nothing, "", String.Join(Environment.NewLine, lines))
            Case TypeOf value Is RegistryComparisonValueString
                Return DirectCast(value, RegistryComparisonValueString).Value
            Case TypeOf value Is RegistryComparisonValueBinary
                Return DirectCast(value, RegistryComparisonValueBinary).Value
            Case TypeOf value Is RegistryComparisonValueInteger
                Return DirectCast(value, RegistryComparisonValueInteger).Value.ToString
            Case TypeOf value Is RegistryComparisonValueLong
                Return DirectCast(value, RegistryComparisonValueLong).Value.ToString
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Builds the comparison value from the inputs; Nothing when the text does not fit the type.
    ''' </summary>
    Private Function CreateComparisonValue() As RegistryComparisonValue
        Dim name = txtValueName.Text.Trim
        Dim type = DirectCast(cbxValueType.SelectedItem, RegistryValueType)
        Dim comparison = DirectCast(cbxValueComparisonType.SelectedItem, RegistryValueComparisonType)
        ' The value text stays untrimmed for string types, so leading and trailing spaces are
        ' kept. Only the numeric and binary cases trim it.
        Dim text = txtValue.Text
        Select Case type
            Case RegistryValueType.DWord
                Dim number As UInteger
                ' With comparison Any the text is not parsed and the number stays 0. Otherwise the
                ' text must be an unsigned 32-bit decimal, so "4294967296", "-1" and "0x10" all
                ' return Nothing.
                If comparison <> RegistryValueComparisonType.Any AndAlso Not UInteger.TryParse(text.Trim, number) Then Return Nothing
                Return New RegistryComparisonValueInteger(name, number, type, comparison)
            Case RegistryValueType.QWord
                Dim number As ULong
                ' Same rule for 64-bit values: "18446744073709551616" does not fit and returns
                ' Nothing.
                If comparison <> RegistryValueComparisonType.Any AndAlso Not ULong.TryParse(text.Trim, number) Then Return Nothing
                Return New RegistryComparisonValueLong(name, number, type, comparison)
            Case RegistryValueType.Binary
                ' The binary text is stored as typed after trimming; nothing here checks its
                ' content.
                Return New RegistryComparisonValueBinary(name, text.Trim, type, comparison)
            Case RegistryValueType.MultiString
                ' Splits on both CRLF and LF, so "a", CRLF, "b", LF, "c" gives {"a","b","c"}. An
                ' empty text gives a single empty line.
                Return New RegistryComparisonValueMultiLineString(name, text.Split({Environment.NewLine, vbLf}, StringSplitOptions.None), type, comparison)
            Case Else
                ' Every other value type, including String, keeps the raw text.
                Return New RegistryComparisonValueString(name, text, type, comparison)
        End Select
    End Function

    Private Sub UpdateValueControls()
        ' The value fields take part only for Value entries. The value text is also disabled when
        ' the comparison is Any, because no text is compared then.
        Dim isValue = Equals(cbxComparisonType.SelectedItem, RegistryComparisonType.Value)
        txtValueName.Enabled = isValue
        cbxValueType.Enabled = isValue
        cbxValueComparisonType.Enabled = isValue
        txtValue.Enabled = isValue AndAlso Not Equals(cbxValueComparisonType.SelectedItem, RegistryValueComparisonType.Any)
    End Sub

    ''' <summary>
    ''' cbxValueType is not handled, because changing it does not change which controls are enabled.
    ''' </summary>
    Private Sub cbx_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxComparisonType.SelectedIndexChanged, cbxValueComparisonType.SelectedIndexChanged
        UpdateValueControls()
    End Sub

    ''' <summary>
    ''' Always returns False, so each check in IsValidUserInput can end with Return
    ''' ShowInputError(...).
    ''' </summary>
    Private Function ShowInputError(control As Control, message As String) As Boolean
        control.Select()
        _cp.Show(Me, My.Resources.Common_InvalidInput, message, False)
        Return False
    End Function

    Private Function IsValidUserInput() As Boolean
        If txtName.Text.Trim.Length = 0 Then Return ShowInputError(txtName, String.Format(My.Resources.Common_RequiredField, lblName.Text.TrimEnd(":"c)))
        If txtPath.Text.Trim.Length = 0 Then Return ShowInputError(txtPath, String.Format(My.Resources.Common_RequiredField, lblPath.Text.TrimEnd(":"c)))
        ' The value is built only to test it. Key entries pass even when the value fields hold
        ' text that would not parse.
        If Equals(cbxComparisonType.SelectedItem, RegistryComparisonType.Value) AndAlso CreateComparisonValue() Is Nothing Then
            Return ShowInputError(txtValue, My.Resources.frmRegistryEntry_Preview_InvalidValue)
        End If
        _cp.Hide()
        Return True
    End Function

    ''' <summary>
    ''' Compares name, description, path, hive and comparison type only; changes to the value name,
    ''' type or text do not count here.
    ''' </summary>
    Private Function CheckModifications() As Boolean
        If If(_entry.Name, "") <> txtName.Text.Trim Then Return True
        If If(_entry.Description, "") <> txtDescription.Text.Trim Then Return True
        If If(_entry.Path, "") <> txtPath.Text.Trim Then Return True
        ' The hive counts only in Modify mode, so in Create mode the preselected first hive alone
        ' is not treated as a change.
        If _editMode = EditMode.Modify AndAlso Not Equals(_entry.Hive, cbxHive.SelectedItem) Then Return True
        Return Not Equals(_entry.ComparisonType, cbxComparisonType.SelectedItem)
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        _entry.Name = txtName.Text.Trim
        _entry.Description = txtDescription.Text.Trim
        _entry.Hive = CStr(cbxHive.SelectedItem)
        ' Whitespace is trimmed first, then backslashes at both ends, so " \SOFTWARE\Foo\ " is
        ' saved as "SOFTWARE\Foo".
        _entry.Path = txtPath.Text.Trim.Trim("\"c)
        _entry.ComparisonType = DirectCast(cbxComparisonType.SelectedItem, RegistryComparisonType)
        ' A Key entry drops any comparison value it held before.
        _entry.ComparisonValue = If(_entry.ComparisonType = RegistryComparisonType.Value, CreateComparisonValue(), Nothing)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing after a save, or on application exit, skips the unsaved-changes prompt.
        If e.CloseReason = CloseReason.ApplicationExitCall OrElse Me.DialogResult = DialogResult.OK Then Return
        Dim result = DialogResult.OK
        ' OK from frmUnsavedChanges discards the input and closes with Cancel. Any other result
        ' sets e.Cancel and keeps the dialog open.
        If CheckModifications() Then result = New frmUnsavedChanges().ShowDialog()
        If result = DialogResult.OK Then
            Me.DialogResult = DialogResult.Cancel
        Else
            e.Cancel = True
        End If
    End Sub

End Class
