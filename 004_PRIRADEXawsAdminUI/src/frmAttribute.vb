Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one directory attribute of the pool; the counterpart of frmAttributeDetails.
''' The comparison value is entered as text and stored as a string value.
''' </summary>
Public Class frmAttribute

    ''' <summary>
    ''' Shows one validation message at a time next to the form. IsValidUserInput hides it once all
    ''' checks pass.
    ''' </summary>
    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    ''' <summary>
    ''' Chooses the title and whether SetupUI fills the controls from _attribute or from defaults.
    ''' </summary>
    Private ReadOnly _editMode As EditMode
    ''' <summary>
    ''' In modify mode this is the caller's own instance. btnSave_Click writes into it directly,
    ''' with no copy in between.
    ''' </summary>
    Private ReadOnly _attribute As Attribute

    ''' <summary>
    ''' The created or changed attribute; valid after OK.
    ''' </summary>
    Public ReadOnly Property Attribute As Attribute
        Get
            Return _attribute
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        _attribute = Attribute.CreateAttribute(Guid.NewGuid())
        _editMode = EditMode.Create
        SetupUI()
    End Sub

    Public Sub New(attribute As Attribute)
        InitializeComponent()
        _attribute = attribute
        _editMode = EditMode.Modify
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Me.Text = If(_editMode = EditMode.Create, My.Resources.frmAttribute_Title_CreateAttribute, My.Resources.frmAttribute_Title_EditAttribute)
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Attribute)

        ' The items are the source objects themselves, displayed by Name. btnSave_Click casts the
        ' selection back to IDirectoryServiceSource.
        cbxSource.DisplayMember = "Name"
        For Each source In DirectoryServiceSources.List.Values
            cbxSource.Items.Add(source)
        Next
        ' Only User and Computer are offered as object types.
        For Each objectType In {DirectoryService.ObjectType.User, DirectoryService.ObjectType.Computer}
            cbxObjectType.Items.Add(objectType)
        Next
        ' Offers every value the enum defines.
        For Each comparisonType As AttributeComparisonType In [Enum].GetValues(GetType(AttributeComparisonType))
            cbxComparisonType.Items.Add(comparisonType)
        Next

        If _editMode = EditMode.Modify Then
            txtName.Text = _attribute.Name
            txtDescription.Text = _attribute.Description
            txtAttributeName.Text = _attribute.AttributeName
            ' A missing value is shown as empty text, so CheckModifications compares it the same
            ' way.
            txtValue.Text = If(_attribute.Value Is Nothing, "", _attribute.Value.ToString)
            If _attribute.Source IsNot Nothing Then
                ' The match goes by ID, not by reference, so the stored source is found even when
                ' it is a different instance from the listed ones. With no match nothing is
                ' selected, and IsValidUserInput then requires a choice.
                cbxSource.SelectedItem = cbxSource.Items.Cast(Of IDirectoryServiceSource).FirstOrDefault(Function(s) s.ID = _attribute.Source.ID)
            End If
            cbxObjectType.SelectedItem = _attribute.ObjectType
            cbxComparisonType.SelectedItem = _attribute.ComparisonType
        Else
            ' Uses the default source when GetDefault returns one, otherwise the first listed
            ' source. With no sources, nothing is selected and saving is blocked by validation.
            If cbxSource.Items.Count > 0 Then cbxSource.SelectedItem = If(DirectoryServiceSources.List.GetDefault(), cbxSource.Items(0))
            cbxObjectType.SelectedItem = DirectoryService.ObjectType.User
            cbxComparisonType.SelectedItem = AttributeComparisonType.Exact
        End If
    End Sub

    ''' <summary>
    ''' Focuses the offending control and always returns False, so callers can write Return
    ''' ShowInputError(...).
    ''' </summary>
    Private Function ShowInputError(control As Control, message As String) As Boolean
        control.Select()
        _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
        Return False
    End Function

    Private Function IsValidUserInput() As Boolean
        ' Checks run in order and stop at the first failure. The label text, minus its trailing
        ' colon, goes into the message; "Name:" becomes "Name".
        If txtName.Text.Trim.Length = 0 Then Return ShowInputError(txtName, String.Format(My.Resources.Common_RequiredField, lblName.Text.TrimEnd(":"c)))
        If cbxSource.SelectedItem Is Nothing Then Return ShowInputError(cbxSource, String.Format(My.Resources.Common_RequiredField, lblSource.Text.TrimEnd(":"c)))
        If txtAttributeName.Text.Trim.Length = 0 Then Return ShowInputError(txtAttributeName, String.Format(My.Resources.Common_RequiredField, lblAttributeName.Text.TrimEnd(":"c)))
        _cp.Hide()
        Return True
    End Function

    ''' <summary>
    ''' Trims the same fields that btnSave_Click trims, so differences only in surrounding spaces
    ''' count as no change. Value is compared untrimmed because it is saved untrimmed.
    ''' </summary>
    Private Function CheckModifications() As Boolean
        If If(_attribute.Name, "") <> txtName.Text.Trim Then Return True
        If If(_attribute.Description, "") <> txtDescription.Text.Trim Then Return True
        If If(_attribute.AttributeName, "") <> txtAttributeName.Text.Trim Then Return True
        If If(_attribute.Value Is Nothing, "", _attribute.Value.ToString) <> txtValue.Text Then Return True
        ' SelectedItem is an Object, so Equals compares the boxed enum values by value.
        If Not Equals(_attribute.ComparisonType, cbxComparisonType.SelectedItem) Then Return True
        Return Not Equals(_attribute.ObjectType, cbxObjectType.SelectedItem)
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        _attribute.Name = txtName.Text.Trim
        _attribute.Description = txtDescription.Text.Trim
        _attribute.Source = DirectCast(cbxSource.SelectedItem, IDirectoryServiceSource)
        _attribute.ObjectType = DirectCast(cbxObjectType.SelectedItem, DirectoryService.ObjectType)
        _attribute.AttributeName = txtAttributeName.Text.Trim
        _attribute.ComparisonType = DirectCast(cbxComparisonType.SelectedItem, AttributeComparisonType)
        ' The value is always stored as a string comparison value, even when the text is empty.
        _attribute.Value = New AttributeComparisonValueString(txtValue.Text)
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Closing after OK or during application exit passes straight through. Otherwise, if something
    ''' changed, frmUnsavedChanges decides: its OK discards the edits and closes with Cancel, and
    ''' any other answer keeps the form open.
    ''' </summary>
    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.ApplicationExitCall OrElse Me.DialogResult = DialogResult.OK Then Return
        Dim result = DialogResult.OK
        If CheckModifications() Then result = New frmUnsavedChanges().ShowDialog()
        If result = DialogResult.OK Then
            Me.DialogResult = DialogResult.Cancel
        Else
            e.Cancel = True
        End If
    End Sub

End Class
