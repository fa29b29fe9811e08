Imports System.Collections
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Shown before a pool entry that is still referenced is removed: lists the remarks (valid,
''' archived, removed), message groups, templates and pool groups that refer to it. OK removes
''' the entry anyway (the references go with it); Cancel keeps it.
''' </summary>
Public Class frmPoolEntryReferenceEditor

    ''' <summary>
    ''' Used only for the window title and intro text. This dialog removes nothing itself; the
    ''' caller acts on the OK result.
    ''' </summary>
    Private ReadOnly _entity As Object

    Public Sub New(entity As Object,
                   referencingRemarks As IEnumerable,
                   referencingArchivedRemarks As IEnumerable,
                   referencingRemovedRemarks As IEnumerable,
                   referencingRemarkGroups As IEnumerable,
                   referencingRemarkTemplates As IEnumerable,
                   referencingGroups As IEnumerable)
        InitializeComponent()
        _entity = entity
        ' Each category adds one row per referencing object, with the category caption in the
        ' second column. A Nothing collection adds no rows.
        AddReferences(referencingRemarks, My.Resources.Common_ReferencingRemarks)
        AddReferences(referencingArchivedRemarks, My.Resources.Common_ReferencingArchivedRemarks)
        AddReferences(referencingRemovedRemarks, My.Resources.Common_ReferencingRemovedRemarks)
        AddReferences(referencingRemarkGroups, My.Resources.Common_ReferencingRemarkGroups)
        AddReferences(referencingRemarkTemplates, My.Resources.Common_ReferencingRemarkTemplates)
        ' The group caption depends on the entity type; see GetGroupCaption.
        AddReferences(referencingGroups, GetGroupCaption(entity))
    End Sub

    ''' <summary>
    ''' The e-mail pool has no message-group references.
    ''' </summary>
    Public Sub New(entity As Object,
                   referencingRemarks As IEnumerable,
                   referencingArchivedRemarks As IEnumerable,
                   referencingRemovedRemarks As IEnumerable,
                   referencingRemarkTemplates As IEnumerable,
                   referencingGroups As IEnumerable)
        ' Passes Nothing for message groups, which AddReferences skips, so no message-group rows
        ' appear.
        Me.New(entity, referencingRemarks, referencingArchivedRemarks, referencingRemovedRemarks, Nothing, referencingRemarkTemplates, referencingGroups)
    End Sub

    Private Shared Function GetGroupCaption(entity As Object) As String
        ' The first matching TypeOf case wins. Address and AddressGroup both get the address-group
        ' caption, and every type not listed falls to the Microsoft Teams caption.
        Select Case True
            Case TypeOf entity Is Address, TypeOf entity Is AddressGroup
                Return My.Resources.Common_ReferencingAddressGroups
            Case TypeOf entity Is EmailPoolEntity
                Return My.Resources.Common_ReferencingEmailAddressGroups
            Case TypeOf entity Is AttributePoolEntity
                Return My.Resources.Common_ReferencingAttributeGroups
            Case TypeOf entity Is RegistryPoolEntity
                Return My.Resources.Common_ReferencingRegistryGroups
            Case Else
                Return My.Resources.Common_ReferencingMicrosoftTeamsGroups
        End Select
    End Function

    ''' <summary>
    ''' The referencing objects share no base type; their Name, Caption or Title is shown.
    ''' </summary>
    Friend Shared Function GetDisplayName(item As Object) As String
        ' Tried in this order, and the first non-empty value wins. An object with an empty Name
        ' and a Title of "X" shows "X". Indexed properties are skipped because GetValue with no
        ' index arguments cannot read them.
        For Each propertyName In {"Name", "Caption", "Title"}
            Dim prop = item.GetType().GetProperty(propertyName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            If prop IsNot Nothing AndAlso prop.GetIndexParameters().Length = 0 Then
                Dim value = prop.GetValue(item, Nothing)
                If value IsNot Nothing AndAlso Not String.IsNullOrEmpty(value.ToString) Then Return value.ToString
            End If
        Next
        ' Used when none of the three properties exists or yields text.
        Return item.ToString
    End Function

    Private Sub AddReferences(items As IEnumerable, typeCaption As String)
        If items Is Nothing Then Return
        For Each item In items
            lvwReferences.Items.Add(New ListViewItem({GetDisplayName(item), typeCaption}))
        Next
    End Sub

    Private Sub frmPoolEntryReferenceEditor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = GetDisplayName(_entity)
        lblIntro.Text = String.Format(My.Resources.Common_ReferencingItemIntro, GetDisplayName(_entity))
        ' Cancel gets the focus, so pressing Enter keeps the entry instead of removing it.
        btnCancel.Select()
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        ' Only closes with OK; removing the entry and its references is left to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
