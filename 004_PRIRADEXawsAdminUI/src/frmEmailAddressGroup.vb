Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one EmailAddressGroup of the pool in frmPoolGroup. On OK, AddressGroup holds the created or changed group.
''' </summary>
Public Class frmEmailAddressGroup
    Inherits frmPoolGroup

    ''' <summary>
    ''' The selection control that SetupUI hands to the base form; its EmailPoolEntities are the
    ''' group's chosen addresses.
    ''' </summary>
    Friend WithEvents selEmailAddress As New EmailAddressSelection()
    Private ReadOnly _group As EmailAddressGroup

    Public ReadOnly Property AddressGroup As EmailAddressGroup
        Get
            Return _group
        End Get
    End Property

    Public Sub New()
        MyBase.New(EditMode.Create)
        ' A new group gets a fresh ID here and is only filled by UpdateGroupChanges.
        _group = EmailAddressGroup.CreateEmailAddressGroup(Guid.NewGuid())
        SetupUI()
    End Sub

    Public Sub New(group As EmailAddressGroup)
        MyBase.New(EditMode.Modify)
        _group = group
        SetupUI()
        txtName.Text = _group.Name
        txtDescription.Text = _group.Description
        ' Fills the selection after SetupUI has set up the control.
        selEmailAddress.FillList(_group.Addresses, Nothing)
    End Sub

    Private Sub SetupUI()
        MyBase.SetupUI(selEmailAddress, My.Resources.frmEmailAddressGroup_Title_CreateAddressGroup, My.Resources.frmEmailAddressGroup_Title_EditAddressGroup, My.Resources.EmailPackage)
        ' Only existing pool addresses can be picked: no new items and no groups.
        selEmailAddress.AllowNewItems = False
        selEmailAddress.AllowGroupSelection = False
        selEmailAddress.ShowMenu = True
    End Sub

    Protected Overrides Function CheckModifications() As Boolean
        If _group.Name <> txtName.Text.Trim Then Return True
        If _group.Description <> txtDescription.Text.Trim Then Return True
        ' Equal counts plus every selected key found in the group means the same set. For example
        ' {A,B} against {A,C} has equal counts, but C is missing, so the result is True.
        If selEmailAddress.EmailPoolEntities.Count <> _group.Addresses.Count Then Return True
        Return selEmailAddress.EmailPoolEntities.Keys.Any(Function(id) Not _group.Addresses.ContainsKey(id))
    End Function

    Protected Overrides Sub UpdateGroupChanges()
        _group.Name = txtName.Text.Trim
        _group.Description = txtDescription.Text.Trim
        ' AddOrUpdate also drops the entries that are no longer selected.
        Dim entries = selEmailAddress.EmailPoolEntities.Values.OfType(Of EmailAddress)().ToList()
        _group.Addresses.AddOrUpdate(entries)
    End Sub

    Private Sub Form_Closing() Handles Me.Closing
        ' Closes the selection control's view when the form closes, on both save and cancel.
        selEmailAddress.CloseView()
    End Sub

End Class
