''' <summary>
''' The RemarkTemplate class represents a template for the remark class and mobile remark class.
''' </summary>
Public Class RemarkTemplate
    Inherits RemarkTemplateListEntity
    Implements ICloneable

    ''' <summary>
    ''' Names of the persisted properties changed since the last load or store. Edit hands this set
    ''' to the provider and then clears it, and the loading constructor starts it empty.
    ''' ParentFolderID and LastUpdate never add to it.
    ''' </summary>
    Protected ReadOnly _modifiedProperties As New RemarkTemplatePropertyCollection

    Private ReadOnly _id As Guid

    ''' <summary>
    ''' The Id of a remark template.
    ''' </summary>
    Public Overrides ReadOnly Property ID As Guid
        Get
            Return _id
        End Get
    End Property

    Private _parentFolderId As Guid

    ''' <summary>
    ''' The Id of the parent folder of a remark template.
    ''' </summary>
    Public Property ParentFolderID As Guid
        Get
            Return _parentFolderId
        End Get
        Set(value As Guid)
            ' Changing the folder is not recorded in _modifiedProperties and does not call
            ' MarkAsModified, so a folder change on its own gives Edit nothing to send.
            If Not _parentFolderId = value Then _parentFolderId = value
        End Set
    End Property

    Private _key As String

    ''' <summary>
    ''' The key of a remark template.
    ''' </summary>
    Public Property Key As String
        Get
            Return _key
        End Get
        Set(ByVal value As String)
            ' Only a real change is recorded. VB string equality treats Nothing and String.Empty
            ' as equal, so setting the key from Nothing to "" records nothing and leaves the
            ' persistence state untouched. Name and Notice follow the same rule.
            If Not _key = value Then
                _key = value
                _modifiedProperties.Add(RemarkTemplateProperty.Key)
                MarkAsModified()
            End If
        End Set
    End Property

    Private _name As String

    ''' <summary>
    ''' The name of a remark template.
    ''' </summary>
    Public Overrides Property Name As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            If Not value = _name Then
                _name = value
                _modifiedProperties.Add(RemarkTemplateProperty.Name)
                MarkAsModified()
            End If
        End Set
    End Property

    Private _notice As String

    ''' <summary>
    ''' The notice of a remark template.
    ''' </summary>
    Public Property Notice As String
        Get
            Return _notice
        End Get
        Set(ByVal value As String)
            If Not value = _notice Then
                _notice = value
                _modifiedProperties.Add(RemarkTemplateProperty.Notice)
                MarkAsModified()
            End If
        End Set
    End Property

    Private _remark As Remark

    ''' <summary>
    ''' The remark of a remark template.
    ''' </summary>
    Public Property Remark As Remark
        Get
            Return _remark
        End Get
        Set(value As Remark)
            ' The comparison is by reference. Handlers are detached from the old remark before the
            ' swap, so later edits to the discarded remark stop marking this template. Handlers
            ' are attached only to a non-null new remark. Setting Nothing still records Remark as
            ' modified.
            If Not _remark Is value Then
                If Not (_remark Is Nothing) Then
                    RemoveRemarkModificationHandlers()
                End If
                _remark = value
                If Not (_remark Is Nothing) Then
                    AddRemarkModificationHandlers()
                End If
                _modifiedProperties.Add(RemarkTemplateProperty.Remark)
                MarkAsModified()
            End If
        End Set
    End Property

    Private _mobileRemark As MobileRemark

    ''' <summary>
    ''' The mobile remark of a remark template.
    ''' </summary>
    Public Property MobileRemark As MobileRemark
        Get
            Return _mobileRemark
        End Get
        Set(value As MobileRemark)
            ' Same handler swap as for Remark: the old mobile remark stops reporting to this
            ' template, and only a non-null new one is wired up.
            If Not _mobileRemark Is value Then
                If Not (_mobileRemark Is Nothing) Then
                    RemoveMobileRemarkModificationHandlers()
                End If
                _mobileRemark = value
                If Not (_mobileRemark Is Nothing) Then
                    AddMobileRemarkModificationHandlers()
                End If
                _modifiedProperties.Add(RemarkTemplateProperty.MobileRemark)
                MarkAsModified()
            End If
        End Set
    End Property

    Private _lastUpdate As String

    ''' <summary>
    ''' The last update of a remark template.
    ''' </summary>
    Public Property LastUpdate As String
        Get
            Return _lastUpdate
        End Get
        Friend Set(value As String)
            _lastUpdate = value
        End Set
    End Property

    Public ReadOnly Property HasBeenModifiedOutsideInstance As Boolean
        Get
            ' This queries the current provider on every read and compares the stored last-update
            ' value for this ID with the value captured at load. Any difference, including a value
            ' against Nothing, means the stored template was written after this instance was
            ' loaded.
            Return Not Object.Equals(Data.Provider.GetCurrentProvider.GetRemarkTemplateLastUpdate(ID), _lastUpdate)
        End Get
    End Property

    ''' <summary>
    ''' Used by CreateTemplate and Copy. Only the ID and key are set here; name, notice and both
    ''' remarks stay Nothing until set later.
    ''' </summary>
    Private Sub New(id As Guid, key As String)
        _id = id
        _key = key
        MarkAsNew()
    End Sub

    ''' <summary>
    ''' Fields are assigned directly instead of through the setters, so loading records no
    ''' modifications. Handlers are attached to the supplied remarks. The list is cleared, and
    ''' MarkAsLoaded comes last, so the instance ends up loaded whatever ran before.
    ''' </summary>
    Friend Sub New(parentFolderId As Guid, id As Guid, key As String, name As String, notice As String, remark As Remark, mobileRemark As MobileRemark, lastUpdate As String)
        _parentFolderId = parentFolderId
        _id = id
        _key = key
        _name = name
        _notice = notice
        _remark = remark
        _mobileRemark = mobileRemark
        _lastUpdate = lastUpdate
        If Not _remark Is Nothing Then AddRemarkModificationHandlers()
        If Not _mobileRemark Is Nothing Then AddMobileRemarkModificationHandlers()
        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub

    ''' <summary>
    ''' Creates a new remark template.
    ''' </summary>
    ''' <param name="id">The Id of the remark template.</param>
    ''' <param name="key">The key of the remark template.</param>
    ''' <returns>The newly created remark template.</returns>
    Public Shared Function CreateTemplate(id As Guid, key As String) As RemarkTemplate
        ' SetDefaultValues turns Name and Notice into empty strings; Remark and MobileRemark
        ' remain Nothing.
        Dim result As New RemarkTemplate(id, key)
        result.SetDefaultValues()
        Return result
    End Function

    Public Overrides Function Copy() As RemarkTemplateListEntity
        ' The copy gets a fresh Guid and a generated key, so it is a separate template. The With
        ' initializer goes through the property setters, so Name, Notice and the copied remarks
        ' are recorded in _modifiedProperties. ParentFolderID and LastUpdate are not carried over.
        Return New RemarkTemplate(Guid.NewGuid(), GenerateKey()) With {.Name = Name, .Notice = Notice, .Remark = If(Remark Is Nothing, Nothing, Remark.Copy(RemarkPropertyCollection.NoProperties)), .MobileRemark = If(MobileRemark Is Nothing, Nothing, MobileRemark.Copy(Nothing, RemarkPropertyCollection.NoProperties))}
    End Function

    Public Function Clone() As Object Implements ICloneable.Clone
        ' The clone keeps the same ID, key, folder and LastUpdate and goes through the loading
        ' constructor, so it starts loaded with no recorded changes. Changes pending on this
        ' instance are not carried over. The remarks are cloned, so the clone's handlers watch the
        ' clones, not these objects.
        Return New RemarkTemplate(_parentFolderId, _id, _key, _name, _notice, If(_remark Is Nothing, Nothing, _remark.Clone()), If(_mobileRemark Is Nothing, Nothing, _mobileRemark.Clone()), LastUpdate)
    End Function

    Public Shared Function GenerateKey() As String
        ' The first segment of a Guid's default string is 8 hex digits. For example, a Guid
        ' starting "3f2a9c1b-…" gives "RT-3F2A9C1B".
        Return String.Format("RT-{0}", Guid.NewGuid.ToString.Substring(0, 8)).ToUpper
    End Function

    Public Overrides Function MatchesSearch(pattern As String) As Boolean
        ' OrElse stops at the first hit. A missing Remark or MobileRemark counts as no match
        ' rather than being dereferenced.
        Return (Name.ContainsIgnoringCase(pattern) OrElse
                Key.ContainsIgnoringCase(pattern) OrElse
                Notice.ContainsIgnoringCase(pattern) OrElse
                (Remark IsNot Nothing AndAlso Remark.MatchesSearch(pattern)) OrElse
                (MobileRemark IsNot Nothing AndAlso MobileRemark.MatchesSearch(pattern)))
    End Function

    ''' <summary>
    ''' Both lookups delegate to the global group lists. Nothing is cached here.
    ''' </summary>
    Public Function GetReferencingDesktopRemarkGroups() As List(Of RemarkGroup)
        Return RemarkGroups.List.GetRemarkGroupsReferencingTo(Me)
    End Function

    Public Function GetReferencingMobileRemarkGroups() As List(Of MobileRemarkGroup)
        Return MobileRemarkGroups.List.GetRemarkGroupsReferencingTo(Me)
    End Function

    Public Function ConvertToRemarkType(remarkType As RemarkType) As RemarkTemplate
        ' Remark.Type is read without a null check, so a Remark must be set. A different type
        ' yields a converted copy with a new ID and key, leaving this template untouched. The same
        ' type returns Me itself, not a new instance.
        If Not remarkType = Remark.Type Then
            Dim result As RemarkTemplate = CType(Copy(), RemarkTemplate)
            result.Remark = result.Remark.ConvertToRemarkType(remarkType)
            Return result
        End If
        Return Me
    End Function

    Public Sub RemoveReferences()
        ' Desktop groups are cleared and stored first, then mobile groups. Each list is persisted
        ' immediately, not on Store.
        RemoveDesktopRemarkGroupReferences()
        RemoveMobileRemarkGroupReferences()
    End Sub

    Public Sub RemoveDesktopRemarkGroupReferences()
        ' Groups are matched by template ID, not by reference, so a group holding a clone or
        ' another loaded instance of this template is cleared too.
        RemarkGroups.List.ProcessItems(
            Function(currentRemarkGroup As RemarkGroup) currentRemarkGroup.DefaultTemplate IsNot Nothing AndAlso currentRemarkGroup.DefaultTemplate.ID = ID,
            Sub(currentRemarkGroup As RemarkGroup) currentRemarkGroup.DefaultTemplate = Nothing
        )
        RemarkGroups.List.Store()
    End Sub

    Public Sub RemoveMobileRemarkGroupReferences()
        MobileRemarkGroups.List.ProcessItems(
            Function(currentRemarkGroup As MobileRemarkGroup) currentRemarkGroup.DefaultTemplate IsNot Nothing AndAlso currentRemarkGroup.DefaultTemplate.ID = ID,
            Sub(currentRemarkGroup As MobileRemarkGroup) currentRemarkGroup.DefaultTemplate = Nothing
        )
        MobileRemarkGroups.List.Store()
    End Sub

    Public Sub Store()
        ' Store always takes the Edit path with the current provider. It never calls
        ' AddRemarkTemplate.
        Edit(Data.Provider.GetCurrentProvider)
    End Sub

    Public Function GetCurrentDatabaseObject() As RemarkTemplate
        ' This returns a separate instance freshly read from the provider. Combined with GetDiff,
        ' it shows how the stored state differs from this one.
        Return Data.Provider.GetCurrentProvider.GetRemarkTemplate(ID)
    End Function

    Public Shared Function GetDiff(remarkTemplate1 As RemarkTemplate, remarkTemplate2 As RemarkTemplate) As RemarkTemplatePropertyCollection
        ' Nothing, meaning not comparable, is distinct from an empty collection, which means no
        ' differences. Strings use VB equality, so Nothing equals "". Remarks use Object.Equals,
        ' which falls back to reference equality unless those types override Equals.
        ' ParentFolderID is not compared.
        If remarkTemplate1 Is Nothing OrElse remarkTemplate2 Is Nothing Then Return Nothing
        Dim result As New RemarkTemplatePropertyCollection
        If Not remarkTemplate1.Key = remarkTemplate2.Key Then result.Add(RemarkTemplateProperty.Key)
        If Not remarkTemplate1.Name = remarkTemplate2.Name Then result.Add(RemarkTemplateProperty.Name)
        If Not remarkTemplate1.Notice = remarkTemplate2.Notice Then result.Add(RemarkTemplateProperty.Notice)
        If Not Object.Equals(remarkTemplate1.Remark, remarkTemplate2.Remark) Then result.Add(RemarkTemplateProperty.Remark)
        If Not Object.Equals(remarkTemplate1.MobileRemark, remarkTemplate2.MobileRemark) Then result.Add(RemarkTemplateProperty.MobileRemark)
        Return result
    End Function

#Region "Methods restricted to namespace PRIRADEX.aws.Admin.Core"

    Friend Sub Add(remarkTemplateFolder As RemarkTemplateFolder, provider As Data.IDataProvider)
        ' The provider inserts the template under the given folder. Then the sub-remarks and the
        ' template itself are marked loaded.
        provider.AddRemarkTemplate(Me, remarkTemplateFolder)
        If Not Remark Is Nothing Then Remark.MarkAsLoadedByRemarkTemplate()
        If Not MobileRemark Is Nothing Then MobileRemark.MarkAsLoadedByRemarkTemplate()
        MarkAsLoaded()
    End Sub

    Friend Sub Edit(provider As Data.IDataProvider)
        ' When nothing was recorded, the provider call is skipped. The sub-remarks and the
        ' template are still marked loaded and the list cleared, so a no-op Edit also resets the
        ' modified state.
        If _modifiedProperties.Any Then provider.EditRemarkTemplate(Me, _modifiedProperties)
        If Not Remark Is Nothing Then Remark.MarkAsLoadedByRemarkTemplate()
        If Not MobileRemark Is Nothing Then MobileRemark.MarkAsLoadedByRemarkTemplate()
        _modifiedProperties.Clear()
        MarkAsLoaded()
    End Sub

    Friend Sub Remove(provider As Data.IDataProvider)
        ' References are removed and the group lists stored before the template is deleted, so no
        ' stored group still points to the removed ID.
        RemoveReferences()
        provider.RemoveRemarkTemplate(Me)
        _modifiedProperties.Clear()
        MarkAsDeleted()
    End Sub

#End Region

#Region "Private AddHandler and RemoveHandler methods"

    Private Sub SetDefaultValues()
        ' Key and ID already come from the constructor. Clearing the list and calling MarkAsNew
        ' again leaves a fresh template in the new state with no recorded changes.
        _name = String.Empty
        _notice = String.Empty
        _modifiedProperties.Clear()
        MarkAsNew()
    End Sub

    Private Sub OnRemarkModified(ByVal sender As Utils.Persistency.IPersistenceStatus)
        ' This runs for changes to the remark itself or any of its restriction and application
        ' collections. Each one is recorded as a change of the whole Remark property.
        _modifiedProperties.Add(RemarkTemplateProperty.Remark)
        MarkAsModified()
    End Sub

    Private Sub OnMobileRemarkModified(ByVal sender As Utils.Persistency.IPersistenceStatus)
        _modifiedProperties.Add(RemarkTemplateProperty.MobileRemark)
        MarkAsModified()
    End Sub

    Private Sub AddRemarkModificationHandlers()
        ' Seven event sources are wired here. RemoveRemarkModificationHandlers must detach exactly
        ' the same set, or a replaced remark would keep marking this template as modified.
        AddHandler _remark.Modified, AddressOf OnRemarkModified
        AddHandler _remark.NetworkRestrictions.Modified, AddressOf OnRemarkModified
        AddHandler _remark.RegistryRestrictions.Modified, AddressOf OnRemarkModified
        AddHandler _remark.DirectoryServiceObjectRestrictions.Modified, AddressOf OnRemarkModified
        AddHandler _remark.DirectoryServiceAttributeRestrictions.Modified, AddressOf OnRemarkModified
        AddHandler _remark.Applications.Modified, AddressOf OnRemarkModified
        AddHandler _remark.ApplicationGroups.Modified, AddressOf OnRemarkModified
    End Sub

    Private Sub RemoveRemarkModificationHandlers()
        RemoveHandler _remark.Modified, AddressOf OnRemarkModified
        RemoveHandler _remark.NetworkRestrictions.Modified, AddressOf OnRemarkModified
        RemoveHandler _remark.RegistryRestrictions.Modified, AddressOf OnRemarkModified
        RemoveHandler _remark.DirectoryServiceObjectRestrictions.Modified, AddressOf OnRemarkModified
        RemoveHandler _remark.DirectoryServiceAttributeRestrictions.Modified, AddressOf OnRemarkModified
        RemoveHandler _remark.Applications.Modified, AddressOf OnRemarkModified
        RemoveHandler _remark.ApplicationGroups.Modified, AddressOf OnRemarkModified
    End Sub

    Private Sub AddMobileRemarkModificationHandlers()
        AddHandler _mobileRemark.Modified, AddressOf OnMobileRemarkModified
        AddHandler _mobileRemark.Categories.Modified, AddressOf OnMobileRemarkModified
        AddHandler _mobileRemark.RegistrationOptions.Modified, AddressOf OnMobileRemarkModified
    End Sub

    Private Sub RemoveMobileRemarkModificationHandlers()
        ' Detaching in reverse order has no effect on the result; what matters is that the same
        ' three sources as in AddMobileRemarkModificationHandlers are covered.
        RemoveHandler _mobileRemark.RegistrationOptions.Modified, AddressOf OnMobileRemarkModified
        RemoveHandler _mobileRemark.Categories.Modified, AddressOf OnMobileRemarkModified
        RemoveHandler _mobileRemark.Modified, AddressOf OnMobileRemarkModified
    End Sub

#End Region

End Class
