Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one AttributeGroup of the pool in frmPoolGroup. On OK, AttributeGroup holds the created or changed group.
''' </summary>
Public Class frmAttributeGroup
    Inherits frmPoolGroup

    ''' <summary>
    ''' Holds the attributes chosen for the group. CheckModifications and UpdateGroupChanges both
    ''' read its AttributePoolEntities.
    ''' </summary>
    Friend WithEvents selAttribute As New AttributeSelection()
    Private ReadOnly _group As AttributeGroup

    Public ReadOnly Property AttributeGroup As AttributeGroup
        Get
            Return _group
        End Get
    End Property

    Public Sub New()
        MyBase.New(EditMode.Create)
        _group = AttributeGroup.CreateAttributeGroup(Guid.NewGuid())
        SetupUI()
    End Sub

    Public Sub New(group As AttributeGroup)
        MyBase.New(EditMode.Modify)
        ' The caller's own group is edited in place once UpdateGroupChanges runs.
        _group = group
        SetupUI()
        txtName.Text = _group.Name
        txtDescription.Text = _group.Description
        ' Preselects the group's current attributes, so comparisons start from the stored set.
        selAttribute.FillList(_group.Attributes, Nothing)
    End Sub

    Private Sub SetupUI()
        MyBase.SetupUI(selAttribute, My.Resources.frmAttributeGroup_Title_CreateAttributeGroup, My.Resources.frmAttributeGroup_Title_EditAttributeGroup, My.Resources.AttributeGroupList)
        selAttribute.AllowNewItems = False
        selAttribute.AllowGroupSelection = False
        selAttribute.ShowMenu = True
    End Sub

    ''' <summary>
    ''' Equal counts plus every selected ID present in the group means the same set. For example, a
    ''' group {A, B} and a selection {A, C} both have two entries, but C is missing from the group,
    ''' so the result is True.
    ''' </summary>
    Protected Overrides Function CheckModifications() As Boolean
        If _group.Name <> txtName.Text.Trim Then Return True
        If _group.Description <> txtDescription.Text.Trim Then Return True
        If selAttribute.AttributePoolEntities.Count <> _group.Attributes.Count Then Return True
        Return selAttribute.AttributePoolEntities.Keys.Any(Function(id) Not _group.Attributes.ContainsKey(id))
    End Function

    Protected Overrides Sub UpdateGroupChanges()
        _group.Name = txtName.Text.Trim
        _group.Description = txtDescription.Text.Trim
        ' AddOrUpdate also drops the entries that are no longer selected.
        Dim entries = selAttribute.AttributePoolEntities.Values.OfType(Of Attribute)().ToList()
        _group.Attributes.AddOrUpdate(entries)
    End Sub

    ''' <summary>
    ''' Lets the selection control close its view together with the form.
    ''' </summary>
    Private Sub Form_Closing() Handles Me.Closing
        selAttribute.CloseView()
    End Sub

End Class
