Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one EmailAddressGroup of the pool, in the style of frmAddressGroup. On OK, AddressGroup holds the
''' created or changed group; the caller stores it.
''' </summary>
Public Class frmEmailAddressGroup

    Private ReadOnly _cp As New PRIRADEX.Utils.UI.Forms.CalloutProvider(True)
    Private ReadOnly _editMode As EditMode
    Private ReadOnly _group As EmailAddressGroup

    Public ReadOnly Property AddressGroup As EmailAddressGroup
        Get
            Return _group
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        _group = EmailAddressGroup.CreateEmailAddressGroup(Guid.NewGuid())
        _editMode = EditMode.Create
        SetupUI()
    End Sub

    Public Sub New(group As EmailAddressGroup)
        InitializeComponent()
        _group = group
        _editMode = EditMode.Modify
        SetupUI()
        txtName.Text = _group.Name
        txtDescription.Text = _group.Description
        selEmailAddress.FillList(_group.Addresses, Nothing)
    End Sub

    Private Sub SetupUI()
        Me.Text = If(_editMode = EditMode.Create, My.Resources.frmEmailAddressGroup_Title_CreateAddressGroup, My.Resources.frmEmailAddressGroup_Title_EditAddressGroup)
        Me.Icon = System.Drawing.Icon.FromHandle(My.Resources.EmailPackage.GetHicon)
        selEmailAddress.AllowNewItems = False
        selEmailAddress.AllowGroupSelection = False
        selEmailAddress.ShowMenu = True
    End Sub

    Private Function IsValidUserInput() As Boolean
        If txtName.Text.Trim.Length = 0 Then
            txtName.Select()
            Dim message = String.Format(My.Resources.Common_RequiredField, lblName.Text.TrimEnd(":"c))
            _cp.Show(Me, My.Resources.Common_IncompleteInput, message, False)
            Return False
        End If
        _cp.Hide()
        Return True
    End Function

    Private Function CheckModifications() As Boolean
        If _group.Name <> txtName.Text.Trim Then Return True
        If _group.Description <> txtDescription.Text.Trim Then Return True
        If selEmailAddress.EmailPoolEntities.Count <> _group.Addresses.Count Then Return True
        Return selEmailAddress.EmailPoolEntities.Keys.Any(Function(id) Not _group.Addresses.ContainsKey(id))
    End Function

    Private Sub UpdateGroupChanges()
        _group.Name = txtName.Text.Trim
        _group.Description = txtDescription.Text.Trim
        ' AddOrUpdate also drops the entries that are no longer selected.
        Dim entries = selEmailAddress.EmailPoolEntities.Values.OfType(Of EmailAddress)().ToList()
        _group.Addresses.AddOrUpdate(entries)
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load
        If _editMode = EditMode.Create Then txtName.Select()
    End Sub

    Private Sub Form_Closing() Handles Me.Closing
        selEmailAddress.CloseView()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If Not IsValidUserInput() Then Return
        UpdateGroupChanges()
        Me.DialogResult = DialogResult.OK
    End Sub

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
