Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one RegistryGroup of the pool in frmPoolGroup. On OK, RegistryGroup holds the created or changed group.
''' </summary>
Public Class frmRegistryGroup
    Inherits frmPoolGroup

    Friend WithEvents selRegistry As New RegistrySelection()
    ''' <summary>
    ''' In create mode this is a new group; in modify mode it is the caller's instance, which
    ''' UpdateGroupChanges edits in place.
    ''' </summary>
    Private ReadOnly _group As RegistryGroup

    Public ReadOnly Property RegistryGroup As RegistryGroup
        Get
            Return _group
        End Get
    End Property

    Public Sub New()
        MyBase.New(EditMode.Create)
        ' A fresh Guid gives each created group its own ID before any field is filled in.
        _group = RegistryGroup.CreateRegistryGroup(Guid.NewGuid())
        SetupUI()
    End Sub

    Public Sub New(group As RegistryGroup)
        MyBase.New(EditMode.Modify)
        _group = group
        SetupUI()
        txtName.Text = _group.Name
        txtDescription.Text = _group.Description
        selRegistry.FillList(_group.RegistryEntries, Nothing)
    End Sub

    Private Sub SetupUI()
        MyBase.SetupUI(selRegistry, My.Resources.frmRegistryGroup_Title_Create, My.Resources.frmRegistryGroup_Title_Edit, My.Resources.Registry)
        selRegistry.AllowNewItems = False
        selRegistry.AllowGroupSelection = False
        selRegistry.ShowMenu = True
    End Sub

    Protected Overrides Function CheckModifications() As Boolean
        ' The trimmed text is compared because UpdateGroupChanges stores trimmed values, so added
        ' spaces alone are not a change.
        If _group.Name <> txtName.Text.Trim Then Return True
        If _group.Description <> txtDescription.Text.Trim Then Return True
        ' The count check and the key lookup together compare sets: with {A,B} stored and {A,C}
        ' selected, counts match but C is missing, so True is returned.
        If selRegistry.RegistryPoolEntities.Count <> _group.RegistryEntries.Count Then Return True
        Return selRegistry.RegistryPoolEntities.Keys.Any(Function(id) Not _group.RegistryEntries.ContainsKey(id))
    End Function

    Protected Overrides Sub UpdateGroupChanges()
        _group.Name = txtName.Text.Trim
        _group.Description = txtDescription.Text.Trim
        ' AddOrUpdate also drops the entries that are no longer selected.
        Dim entries = selRegistry.RegistryPoolEntities.Values.OfType(Of RegistryEntry)().ToList()
        ' Only selected entities of type RegistryEntry reach the group; OfType drops any other
        ' type.
        _group.RegistryEntries.AddOrUpdate(entries)
    End Sub

    Private Sub Form_Closing() Handles Me.Closing
        selRegistry.CloseView()
    End Sub

End Class
