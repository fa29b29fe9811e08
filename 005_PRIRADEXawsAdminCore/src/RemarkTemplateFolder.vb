' Models one folder in a tree of remark templates, holding its templates and subfolders in two
' change-tracking collections. Any change in either collection raises Modified, which marks this
' folder modified and gives newly added subfolders this folder as parent. Folders come either from
' CreateTemplateFolder, as new with empty strings, or from the Friend constructor, as loaded from
' storage. Store sends the pending removals, edits and additions of the direct subfolders and
' templates to the current data provider. It then walks the whole subtree to reset every pending
' state to loaded.
Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.Utils.Persistency
Imports PRIRADEX.aws.Admin.Core.Data
Public Class RemarkTemplateFolder
  Inherits RemarkTemplateListEntity
  Implements IDisposable

#Region "Properties"
  Private _parent As RemarkTemplateFolder
  Public Property ParentFolder As RemarkTemplateFolder
    Get
      Return _parent
    End Get
    Set(value As RemarkTemplateFolder)
      _parent = value
    End Set
  End Property

  Private _id As Guid
  Public Overrides ReadOnly Property ID As Guid
    Get
      Return _id
    End Get
  End Property

  Private _name As String
  Public Overrides Property Name As String
    Get
      Return _name
    End Get
    Set(value As String)
      ' VB string comparison treats Nothing as equal to an empty string, so assigning "" to a
      ' Nothing name does not mark the folder modified.
      If value <> _name Then
        _name = value
        MarkAsModified()
      End If
    End Set
  End Property

  Private _notice As String
  Public Property Notice As String
    Get
      Return _notice
    End Get
    Set(value As String)
      If value <> _notice Then
        _notice = value
        MarkAsModified()
      End If
    End Set
  End Property

  Private ReadOnly _templates As RemarkTemplateCollection

  Public ReadOnly Property Templates As RemarkTemplateCollection
    Get
      Return _templates
    End Get
  End Property

  Private ReadOnly _templateFolders As RemarkTemplateFolderCollection
  Public ReadOnly Property TemplateFolders As RemarkTemplateFolderCollection
    Get
      Return _templateFolders
    End Get
  End Property
#End Region

#Region "Constructors"
  Private Sub New(id As Guid)
    Me._id = id
    Me._templates = New RemarkTemplateCollection
    Me._templateFolders = New RemarkTemplateFolderCollection
    ' Every later change in either collection marks this folder modified; Dispose detaches these
    ' handlers.
    AddHandler _templates.Modified, AddressOf OnTemplatesModified
    AddHandler _templateFolders.Modified, AddressOf OnTemplateFoldersModified
    MarkAsNew()
  End Sub

  ''' <summary>
  ''' Builds a folder from stored data. Items are added with ObjectSource.Loaded so they do not
  ''' count as pending additions, and the folder ends up marked as loaded rather than new.
  ''' </summary>
  Friend Sub New(id As Guid, name As String, notice As String, templates As List(Of RemarkTemplate), templateFolders As List(Of RemarkTemplateFolder))
    Me._id = id
    Me._name = name
    Me._notice = notice
    Me._templates = New RemarkTemplateCollection
    For Each template As RemarkTemplate In templates
      _templates.Add(template.ID, template, ObjectSource.Loaded)
    Next
    Me._templateFolders = New RemarkTemplateFolderCollection
    For Each templateFolder As RemarkTemplateFolder In templateFolders
      ' The parent is set before adding, so Add(provider) later passes the right parent folder to
      ' the provider.
      templateFolder.ParentFolder = Me
      _templateFolders.Add(templateFolder.ID, templateFolder, ObjectSource.Loaded)
    Next
    ' Handlers are attached only after the loaded items are in, so filling the collections does
    ' not mark the freshly loaded folder modified.
    AddHandler _templates.Modified, AddressOf OnTemplatesModified
    AddHandler _templateFolders.Modified, AddressOf OnTemplateFoldersModified
    MarkAsLoaded()
  End Sub

  Private Sub SetDefaultValues()
    _name = String.Empty
    _notice = String.Empty
    MarkAsNew()
  End Sub
#End Region

#Region "Event Handlers"
  Private Sub OnTemplatesModified(ByVal sender As IPersistenceStatus)
    MarkAsModified()
  End Sub

  Private Sub OnTemplateFoldersModified(ByVal sender As IPersistenceStatus)
    ' The local variable shadows the field and is read from the sender. Every item still pending
    ' as added is reassigned to this parent each time the collection reports a change, not only
    ' the one just added.
    Dim _templateFolders As RemarkTemplateFolderCollection = CType(sender, RemarkTemplateFolderCollection)
    For Each templateFolder In _templateFolders.AddedItems
      templateFolder.ParentFolder = Me
    Next
    MarkAsModified()
  End Sub
#End Region

#Region "Private Subs"
  Private Shared Sub MarkAsStored(ByVal templateFolder As RemarkTemplateFolder)
    ' Recurses depth first, so children are reset before this folder's own collections and state.
    For Each subTemplateFolder In templateFolder.TemplateFolders.Values
      MarkAsStored(subTemplateFolder)
    Next
    templateFolder.TemplateFolders.MarkAsStored()
    templateFolder.Templates.MarkAsStored()
    templateFolder.MarkAsLoaded()
  End Sub
#End Region

#Region "Methods"
' note: checks for recursive loops (folders within folders)
Private Function ContainsFolder(templateFolderCollection As RemarkTemplateFolderCollection, templateFolder As RemarkTemplateFolder) As Boolean
	' First checks direct children by ID, then searches each child's subtree. It matches by ID,
	' not by reference, and never compares against the collection's owner itself.
	For Each templateFolderItem As RemarkTemplateFolder In templateFolderCollection.Values
		If templateFolderItem.ID = templateFolder.ID Then
			Return True
		End If
	Next
	For Each templateFolderItem As RemarkTemplateFolder In templateFolderCollection.Values
		If ContainsFolder(templateFolderItem.TemplateFolders, templateFolder) Then
			Return True
		End If
	Next
	Return False
End Function

' checks whether the folder is contained anywhere below this folder
Public Function ContainsFolder(folder As RemarkTemplateFolder) As Boolean
	' The folder itself is not checked, so a.ContainsFolder(a) is False unless a also appears
	' somewhere below itself.
	Return ContainsFolder(TemplateFolders, folder)
End Function

  Public Shared Function CreateTemplateFolder(ByVal id As Guid) As RemarkTemplateFolder
    Dim templateFolder As New RemarkTemplateFolder(id)
    ' Replaces the Nothing name and notice left by the private constructor with empty strings.
    templateFolder.SetDefaultValues()
    Return templateFolder
  End Function

  Public Function FilterTemplates(targetTemplateType As RemarkTemplateTargetType) As List(Of RemarkTemplate)
    Dim filteredTemplates As New List(Of RemarkTemplate)
    For Each templateKVP In Templates
      ' Default skips templates without a Remark and Mobile skips those without a MobileRemark;
      ' any other target type keeps every template.
      Select Case targetTemplateType
        Case RemarkTemplateTargetType.Default
          If templateKVP.Value.Remark Is Nothing Then
            Continue For
          End If
        Case RemarkTemplateTargetType.Mobile
          If templateKVP.Value.MobileRemark Is Nothing Then
            Continue For
          End If
      End Select
      filteredTemplates.Add(templateKVP.Value)
    Next
    Return filteredTemplates
  End Function
  
  Public Sub Store()
    ' Only direct subfolders and templates are sent to the provider here, with folders before
    ' templates; added templates receive Me as their folder.
    Dim provider As IDataProvider = Data.Provider.GetCurrentProvider()
    For Each removedSubFolder In Me._templateFolders.RemovedItems
      removedSubFolder.Remove(provider)
    Next
    For Each modifiedSubFolder In Me._templateFolders.ModifiedItems
      modifiedSubFolder.Edit(provider)
    Next
    For Each addedTemplateFolder In Me._templateFolders.AddedItems
      addedTemplateFolder.Add(provider)
    Next
    For Each removedTemplate In Me._templates.RemovedItems
      removedTemplate.Remove(provider)
    Next
    For Each modifiedTemplate In Me._templates.ModifiedItems
      modifiedTemplate.Edit(provider)
    Next
    For Each addedTemplate In Me._templates.AddedItems
      addedTemplate.Add(Me, provider)
    Next
    ' Clears pending state throughout the subtree once the provider calls are done.
    MarkAsStored(Me)
  End Sub

  Public Overrides Function Copy() As RemarkTemplateListEntity
    ' The copy gets a fresh Guid. Templates and subfolders are copied recursively, and each copy
    ' has its own new ID.
    Dim copiedRemarkTemplateFolder As New RemarkTemplateFolder(Guid.NewGuid)
    copiedRemarkTemplateFolder.Name = Name
    copiedRemarkTemplateFolder.Notice = Notice
    With copiedRemarkTemplateFolder
      Dim newTemplate As RemarkTemplate
      For Each template As RemarkTemplate In Me.Templates.Values
        newTemplate = CType(template.Copy(), RemarkTemplate)
        ' Items are added without the ObjectSource.Loaded flag that the loading constructor uses.
        .Templates.Add(newTemplate.ID, newTemplate)
      Next
      For Each templateSubFolder In Me.TemplateFolders.Values
        Dim newTemplateSubFolder As RemarkTemplateFolder = CType(templateSubFolder.Copy(), RemarkTemplateFolder)
        .TemplateFolders.Add(newTemplateSubFolder.ID, newTemplateSubFolder)
      Next
    End With
    Return copiedRemarkTemplateFolder
  End Function

  Public Overrides Function MatchesSearch(ByVal pattern As String) As Boolean
    If Name.ContainsIgnoringCase(pattern) Then
      Return True
    End If
    If Notice.ContainsIgnoringCase(pattern) Then
      Return True
    End If
    Return False
  End Function

  Public Function GetReferencingDesktopRemarkGroups() As List(Of RemarkGroup)
    Return RemarkGroups.List.GetRemarkGroupsReferencingTo(Me)
  End Function

  Public Function GetReferencingMobileRemarkGroups() As List(Of MobileRemarkGroup)
    Return MobileRemarkGroups.List.GetRemarkGroupsReferencingTo(Me)
  End Function

  Public Function FindFolder(folderId As Guid) As RemarkTemplateFolder
    ' A match on this folder's own ID returns Me. Direct children are checked by key before any
    ' subtree is searched, and Nothing is returned when no folder matches.
    If folderId = Me.ID Then
      Return Me
    End If
    For Each templateFolder In TemplateFolders
      If templateFolder.Key = folderId Then
        Return templateFolder.Value
      End If
    Next
    For Each templateFolder In TemplateFolders
      Dim ret As RemarkTemplateFolder = templateFolder.Value.FindFolder(folderId)
      If ret IsNot Nothing Then
        Return ret
      End If
    Next
    Return Nothing
  End Function
#End Region

#Region "Data Methods"
  Friend Sub Add(ByVal provider As IDataProvider)
    ' _parent is Nothing for a folder that has never been given a parent.
    provider.AddRemarkTemplateFolder(Me, Me._parent)
    ' The collections are reset only after the provider call, so if that call throws, the pending
    ' items stay as they were.
    Me._templateFolders.MarkAsStored()
    Me._templates.MarkAsStored()
    MarkAsLoaded()
  End Sub

  Friend Sub Edit(ByVal provider As IDataProvider)
    provider.EditRemarkTemplateFolder(Me)
    Me._templateFolders.MarkAsStored()
    Me._templates.MarkAsStored()
    MarkAsLoaded()
  End Sub

  Friend Sub Remove(ByVal provider As IDataProvider)
    ' References are cleared from the whole subtree before the folder itself is removed from the
    ' provider.
    Me.RemoveReferences()
    provider.RemoveRemarkTemplateFolder(Me)
    MarkAsDeleted()
  End Sub

  Friend Sub RemoveReferences()
    For Each childTemplate In Me.Templates
      childTemplate.Value.RemoveReferences()
    Next
    For Each childTemplateFolder In Me.TemplateFolders
      childTemplateFolder.Value.RemoveReferences()
    Next
    ' Each folder in the subtree reaches this call after its children, so the remark group list is
    ' stored once per folder.
    RemarkGroups.List.Store()
  End Sub
#End Region

#Region "IDisposable Support"
  Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.

  ' IDisposable
  Protected Overridable Sub Dispose(disposing As Boolean)
    ' The flag guards against repeated calls; handlers are detached only on an explicit Dispose,
    ' not from a finalizer path.
    If Not Me.disposedValue Then
      If disposing Then
        RemoveHandler _templates.Modified, AddressOf OnTemplatesModified
        RemoveHandler _templateFolders.Modified, AddressOf OnTemplateFoldersModified
      End If
    End If
    Me.disposedValue = True
  End Sub

  ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Ändern Sie diesen Code nicht. Fügen Sie oben in Dispose(disposing As Boolean) Bereinigungscode ein.
    Dispose(True)
    ' Finalization is skipped after an explicit Dispose.
    GC.SuppressFinalize(Me)
  End Sub
#End Region

End Class
