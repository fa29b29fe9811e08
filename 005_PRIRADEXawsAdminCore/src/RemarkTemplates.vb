' Keeps a tree of remark templates loaded from a data provider, hangs it off one root folder, and
' answers lookups over that tree. A shared instance backed by the Xml provider is created on first
' access of List and loaded once. Refresh compares the provider's last-update stamp with the
' cached one and reloads the whole tree when they differ. Every query walks the tree depth first
' from the root, visiting a folder's own templates before recursing into its subfolders.
' ProcessRemarkTemplates and Store write changes back through the root folder's Store, so the tree
' must be loaded before either is used.
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.Utils

Public Class RemarkTemplates
  Implements IStorable

  ''' <summary>
  ''' Guards the lazy creation in List so concurrent first accesses build a single instance; only
  ''' that getter takes this lock, while Refresh and the queries run unlocked.
  ''' </summary>
  Private Shared ReadOnly SyncObject As New Object()

  Private ReadOnly _provider As Data.IDataProvider

  ''' <summary>
  ''' Fixed identifier, shared by all instances and only exposed read-only through
  ''' RemarkTemplatesRootId.
  ''' </summary>
  Private Shared _RemarkTemplatesRootId As Guid = New Guid("{69D74691-13F1-4CDE-90CA-611622F833BF}")
  Public Shared ReadOnly Property RemarkTemplatesRootId As Guid
    Get
      Return _RemarkTemplatesRootId
    End Get
  End Property

  ''' <summary>
  ''' Root of the loaded tree, Nothing until the first Refresh; a reload assigns a new object here,
  ''' so folders or templates a caller kept from before still belong to the old tree.
  ''' </summary>
  Private _rootTemplateFolder As RemarkTemplateFolder
  Public ReadOnly Property RootTemplateFolder As RemarkTemplateFolder
    Get
      Return _rootTemplateFolder
    End Get
  End Property

  Private Shared _remarkTemplates As RemarkTemplates
  ''' <summary>
  ''' The first access constructs the instance and calls Refresh inside the lock, so it returns with
  ''' the tree loaded; later accesses return the same instance without refreshing, so callers call
  ''' Refresh to pick up newer data.
  ''' </summary>
  Public Shared ReadOnly Property List As RemarkTemplates
    Get
      SyncLock SyncObject
        If _remarkTemplates Is Nothing Then
          _remarkTemplates = New RemarkTemplates(Data.Provider.ProviderType.Xml)
          _remarkTemplates.Refresh()
        End If
      End SyncLock

      Return _remarkTemplates
    End Get
  End Property

  ''' <summary>
  ''' Provider stamp recorded when the tree was last loaded; callers outside the assembly can only
  ''' read it.
  ''' </summary>
  Private _lastUpdate As String
  Public Property LastUpdate As String
    Get
      Return _lastUpdate
    End Get
    Friend Set(value As String)
      _lastUpdate = value
    End Set
  End Property

  ''' <summary>
  ''' Asks the provider for the stamp on every read. VB's &lt;&gt; treats Nothing and "" as equal,
  ''' so a cached Nothing against a provider "" gives False here, whereas Refresh's String.Equals
  ''' sees them as different and would reload.
  ''' </summary>
  Public ReadOnly Property HasChanges As Boolean
    Get
      Return _provider.GetRemarkTemplatesLastUpdate <> _lastUpdate
    End Get
  End Property

  ''' <summary>
  ''' Only resolves the provider; the tree stays Nothing until Refresh runs, and every query in this
  ''' class needs it loaded.
  ''' </summary>
  Friend Sub New(providerType As Provider.ProviderType)
    _provider = Data.Provider.GetProvider(providerType)
  End Sub

  ''' <summary>
  ''' Goes straight to the Xml provider rather than the loaded tree, passing both arguments through
  ''' unchanged; the provider alone decides what True and False mean.
  ''' </summary>
  Public Shared Function CheckRemarkTemplateKey(remarkTemplateKey As String, exceptRemarkTemplate As RemarkTemplate) As Boolean
    Return Data.Provider.GetProvider(Provider.ProviderType.Xml).CheckRemarkTemplateKey(remarkTemplateKey, exceptRemarkTemplate)
  End Function

  ''' <summary>
  ''' Each public overload starts its matching private recursive walk at the root. Overload
  ''' resolution uses the argument's static type, so an Address and an AddressGroup reach different
  ''' walks even when both search the same dictionary.
  ''' </summary>
  Public Function GetRemarkTemplateRemarksReferencingTo(address As Address) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(address, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(addressGroup As AddressGroup) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(addressGroup, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(attribute As Attribute) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(attribute, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(attributeGroup As AttributeGroup) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(attributeGroup, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(emailAddress As EmailAddress) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(emailAddress, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(emailAddressGroup As EmailAddressGroup) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(emailAddressGroup, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(application As Application) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(application, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(applicationGroup As ApplicationGroup) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(applicationGroup, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(directoryService As IDirectoryServiceSource) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(directoryService, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(registryRestriction As RegistryPoolEntity) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(registryRestriction, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(registrationOption As RegistrationOption) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(registrationOption, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(categorizationEntity As CategorizationEntity) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(categorizationEntity, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(teamsChannel As MicrosoftTeamsChannel) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(teamsChannel, _rootTemplateFolder)
  End Function

  Public Function GetRemarkTemplateRemarksReferencingTo(teamsChannelGroup As MicrosoftTeamsGroup) As List(Of RemarkTemplate)
    Return GetRemarkTemplateRemarksReferencingTo(teamsChannelGroup, _rootTemplateFolder)
  End Function

  ''' <summary>
  ''' Returns the first template whose Key equals the given key in walk order, or Nothing when no
  ''' template matches.
  ''' </summary>
  Public Function GetRemarkTemplate(key As String) As RemarkTemplate
    Return GetRemarkTemplate(key, Nothing)
  End Function

  ''' <summary>
  ''' A fresh empty StringBuilder makes the returned path start at the root, so the Key of the pair
  ''' looks like "/RootName/SubFolder".
  ''' </summary>
  Public Function GetRemarkTemplate(id As Guid) As KeyValuePair(Of String, RemarkTemplate)
    Return GetRemarkTemplate(id, Nothing, New Text.StringBuilder)
  End Function

  ''' <summary>
  ''' Builds a map from folder path to the matching templates in that folder; folders without a
  ''' match get no entry, so an empty dictionary means nothing matched.
  ''' </summary>
  Public Function Search(pattern As String, Optional targetTemplateTypes As RemarkTemplateTargetType = RemarkTemplateTargetType.All) As Dictionary(Of String, List(Of RemarkTemplate))
    Dim result As New Dictionary(Of String, List(Of RemarkTemplate))
    Dim path As New Text.StringBuilder
    SearchTemplates(pattern, targetTemplateTypes, _rootTemplateFolder, path, result)

    Return result
  End Function

  ''' <summary>
  ''' Passing Nothing makes the private overload start at the root folder.
  ''' </summary>
  Public Function GetExistingTags() As HashSet(Of Tag)
    Return GetExistingTags(Nothing)
  End Function

  ''' <summary>
  ''' Runs the action on every template that passes the filter anywhere in the tree, then stores the
  ''' whole tree once. That single Store persists all the changes together, and it runs even when no
  ''' template matched.
  ''' </summary>
  Friend Sub ProcessRemarkTemplates(filter As Func(Of RemarkTemplate, Boolean), action As Action(Of RemarkTemplate))
    ProcessRemarkTemplates(filter, action, _rootTemplateFolder)

    _rootTemplateFolder.Store()
  End Sub

  Private Sub ProcessRemarkTemplates(filter As Func(Of RemarkTemplate, Boolean), action As Action(Of RemarkTemplate), remarkTemplateFolder As RemarkTemplateFolder)
    ' The filter is evaluated lazily as each template is enumerated, and the actions for this
    ' folder finish before any subfolder is visited.
    For Each rt As RemarkTemplate In remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(filter)
      action.Invoke(rt)
    Next

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      ProcessRemarkTemplates(filter, action, subFolder)
    Next
  End Sub

  Public Function Refresh() As Boolean
    ' The stamp is read before the comparison and is the same value cached below, so a change made
    ' after this read is caught by the next Refresh.
    Dim currentLastUpdate As String = _provider.GetRemarkTemplatesLastUpdate()

    ' The first call always loads, also when a new data file has no stamp yet (String.Equals
    ' treats two Nothing values as equal).
    If _rootTemplateFolder Is Nothing OrElse Not String.Equals(_lastUpdate, currentLastUpdate) Then
      ' The tree is loaded before the stamp is cached; if loading throws, _lastUpdate keeps its
      ' old value and the next Refresh tries the load again.
      LoadRemarkTemplates()
      _lastUpdate = currentLastUpdate
      Return True
    End If

    ' False means the current tree object was kept untouched.
    Return False
  End Function

#Region "Privates"

  ''' <summary>
  ''' Swaps in the provider's complete tree instead of merging it, so any unsaved in-memory edits to
  ''' the previous tree are dropped.
  ''' </summary>
  Private Sub LoadRemarkTemplates()
    Dim templates As RemarkTemplateFolder = _provider.GetRemarkTemplates

    _rootTemplateFolder = templates
  End Sub

  ''' <summary>
  ''' Templates without a Remark are skipped. Matching is by address.ID as a key of
  ''' NetworkRestrictions, and the result lists this folder's matches first, then each subfolder's
  ''' in order. A template appears once per folder it sits in.
  ''' </summary>
  Private Function GetRemarkTemplateRemarksReferencingTo(address As Address, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.NetworkRestrictions.ContainsKey(address.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(address, subFolder))
    Next

    Return templates
  End Function

  ''' <summary>
  ''' Address groups are looked up in the same NetworkRestrictions dictionary as single addresses,
  ''' keyed by the group's ID.
  ''' </summary>
  Private Function GetRemarkTemplateRemarksReferencingTo(addressGroup As AddressGroup, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.NetworkRestrictions.ContainsKey(addressGroup.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(addressGroup, subFolder))
    Next

    Return templates
  End Function

  ''' <summary>
  ''' Attributes are matched by ID against DirectoryServiceAttributeRestrictions; the
  ''' attribute-group walk below uses that same dictionary.
  ''' </summary>
  Private Function GetRemarkTemplateRemarksReferencingTo(attribute As Attribute, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.DirectoryServiceAttributeRestrictions.ContainsKey(attribute.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(attribute, subFolder))
    Next

    Return templates
  End Function

  Private Function GetRemarkTemplateRemarksReferencingTo(attributeGroup As AttributeGroup, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.DirectoryServiceAttributeRestrictions.ContainsKey(attributeGroup.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(attributeGroup, subFolder))
    Next

    Return templates
  End Function

  ''' <summary>
  ''' Single e-mail addresses and e-mail groups are both matched against the EmailRecipients keys.
  ''' </summary>
  Private Function GetRemarkTemplateRemarksReferencingTo(emailAddress As EmailAddress, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.EmailRecipients.ContainsKey(emailAddress.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(emailAddress, subFolder))
    Next

    Return templates
  End Function

  Private Function GetRemarkTemplateRemarksReferencingTo(emailAddressGroup As EmailAddressGroup, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.EmailRecipients.ContainsKey(emailAddressGroup.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(emailAddressGroup, subFolder))
    Next

    Return templates
  End Function

  ''' <summary>
  ''' Applications are matched in Remark.Applications, while application groups use the separate
  ''' ApplicationGroups dictionary in the next walk.
  ''' </summary>
  Private Function GetRemarkTemplateRemarksReferencingTo(application As Application, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.Applications.ContainsKey(application.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(application, subFolder))
    Next

    Return templates
  End Function

  Private Function GetRemarkTemplateRemarksReferencingTo(applicationGroup As ApplicationGroup, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.ApplicationGroups.ContainsKey(applicationGroup.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(applicationGroup, subFolder))
    Next

    Return templates
  End Function

  ''' <summary>
  ''' Unlike the other walks, this one does not look up a key. It scans every directory-object
  ''' restriction and compares the ID of its Source, ignoring entries whose Source is Nothing; Any
  ''' stops at the first hit, so a template is added once per folder.
  ''' </summary>
  Private Function GetRemarkTemplateRemarksReferencingTo(directoryService As IDirectoryServiceSource, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.DirectoryServiceObjectRestrictions.Values.Any(Function(e) e.Value.Source IsNot Nothing AndAlso e.Value.Source.ID = directoryService.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(directoryService, subFolder))
    Next

    Return templates
  End Function

  ''' <summary>
  ''' Registry entities are matched by ID among the keys of Remark.RegistryRestrictions.
  ''' </summary>
  Private Function GetRemarkTemplateRemarksReferencingTo(registryRestriction As RegistryPoolEntity, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.RegistryRestrictions.ContainsKey(registryRestriction.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(registryRestriction, subFolder))
    Next

    Return templates
  End Function

  ''' <summary>
  ''' Reads MobileRemark rather than Remark, so a template that only has a Remark is never returned
  ''' here, and templates without a MobileRemark are skipped.
  ''' </summary>
  Private Function GetRemarkTemplateRemarksReferencingTo(registrationOption As RegistrationOption, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.MobileRemark IsNot Nothing AndAlso t.MobileRemark.RegistrationOptions.ContainsKey(registrationOption.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(registrationOption, subFolder))
    Next

    Return templates
  End Function

  ''' <summary>
  ''' Also based on MobileRemark, matching the entity's ID against its Categories keys.
  ''' </summary>
  Private Function GetRemarkTemplateRemarksReferencingTo(categorizationEntity As CategorizationEntity, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.MobileRemark IsNot Nothing AndAlso t.MobileRemark.Categories.ContainsKey(categorizationEntity.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(categorizationEntity, subFolder))
    Next

    Return templates
  End Function

  ''' <summary>
  ''' Teams channels and Teams groups are both matched against the MicrosoftTeamsRecipients keys.
  ''' </summary>
  Private Function GetRemarkTemplateRemarksReferencingTo(teamsChannel As MicrosoftTeamsChannel, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.MicrosoftTeamsRecipients.ContainsKey(teamsChannel.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(teamsChannel, subFolder))
    Next

    Return templates
  End Function

  Private Function GetRemarkTemplateRemarksReferencingTo(teamsChannelGroup As MicrosoftTeamsGroup, remarkTemplateFolder As RemarkTemplateFolder) As List(Of RemarkTemplate)
    Dim templates As List(Of RemarkTemplate) = remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate).Where(Function(t) t.Remark IsNot Nothing AndAlso t.Remark.MicrosoftTeamsRecipients.ContainsKey(teamsChannelGroup.ID)).ToList

    For Each subFolder As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      templates.AddRange(GetRemarkTemplateRemarksReferencingTo(teamsChannelGroup, subFolder))
    Next

    Return templates
  End Function

  ''' <summary>
  ''' A Nothing folder means start at the root. Keys are compared with String.Equals, which is
  ''' ordinal and case-sensitive, and every template visited needs a non-Nothing Key. The current
  ''' folder's templates are checked before any subfolder, so the shallowest match in walk order
  ''' wins.
  ''' </summary>
  Private Function GetRemarkTemplate(key As String, remarkTemplateFolder As RemarkTemplateFolder) As RemarkTemplate
    If remarkTemplateFolder Is Nothing Then remarkTemplateFolder = _rootTemplateFolder

    For Each rt As RemarkTemplate In remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate)
      If rt.Key.Equals(key) Then Return rt
    Next
    For Each tsf As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      Dim candidate As RemarkTemplate = GetRemarkTemplate(key, tsf)
      If candidate IsNot Nothing Then Return candidate
    Next

    Return Nothing
  End Function

  ''' <summary>
  ''' The path is the folder path of the match, without the template's own name. Example: root
  ''' "Root" with subfolder "A" holding the template gives Key "/Root/A".
  ''' </summary>
  Private Function GetRemarkTemplate(id As Guid, remarkTemplateFolder As RemarkTemplateFolder, path As Text.StringBuilder) As KeyValuePair(Of String, RemarkTemplate)
    If remarkTemplateFolder Is Nothing Then remarkTemplateFolder = _rootTemplateFolder

    ' The current folder's name is appended before its templates are scanned, so a match in this
    ' folder gets a path that ends with this folder.
    path.Append("/")
    path.Append(remarkTemplateFolder.Name)

    For Each rt As RemarkTemplate In remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate)
      If rt.ID.Equals(id) Then Return New KeyValuePair(Of String, RemarkTemplate)(path.ToString, rt)
    Next
    ' One builder is reused for all subfolders and is reset to this folder's path before each one;
    ' without the reset, siblings A and B of "/Root" would give B the path "/Root/A/B".
    Dim t As New Text.StringBuilder
    For Each tsf As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      t.Length = 0
      t.Append(path)
      Dim candidate As KeyValuePair(Of String, RemarkTemplate) = GetRemarkTemplate(id, tsf, t)
      If candidate.Value IsNot Nothing Then Return candidate
    Next

    ' For the KeyValuePair structure, Nothing yields the default pair whose Key and Value are both
    ' Nothing, which is why callers test Value, as the loop above does.
    Return Nothing
  End Function

  ''' <summary>
  ''' Shared because it only touches its arguments; the path and result are threaded through the
  ''' recursion the same way as in the ID lookup.
  ''' </summary>
  Private Shared Sub SearchTemplates(pattern As String, targetTemplateType As RemarkTemplateTargetType, templateFolder As RemarkTemplateFolder, path As Text.StringBuilder, result As Dictionary(Of String, List(Of RemarkTemplate)))
    path.Append("/")
    path.Append(templateFolder.Name)

    For Each rt As RemarkTemplate In templateFolder.Templates.Values.OfType(Of RemarkTemplate)
      ' Default keeps only templates with a Remark and Mobile only those with a MobileRemark; All,
      ' or any other value, applies no type filter.
      Select Case targetTemplateType
        Case RemarkTemplateTargetType.Default
          If rt.Remark Is Nothing Then Continue For
        Case RemarkTemplateTargetType.Mobile
          If rt.MobileRemark Is Nothing Then Continue For
      End Select

      ' Whether a template matches is left entirely to MatchesSearch; the pattern is passed
      ' through unchanged.
      If rt.MatchesSearch(pattern) Then
        ' The list for a path is created on first match only, which is what keeps folders without
        ' matches out of the result.
        If Not result.ContainsKey(path.ToString) Then result.Add(path.ToString, New List(Of RemarkTemplate))
        result.Item(path.ToString).Add(rt)
      End If
    Next
    ' Reset to this folder's path before each subfolder, for the same reason as in the ID lookup.
    Dim t As New Text.StringBuilder
    For Each tsf As RemarkTemplateFolder In templateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      t.Length = 0
      t.Append(path)
      SearchTemplates(pattern, targetTemplateType, tsf, t, result)
    Next
  End Sub

  ''' <summary>
  ''' Gathers tags from both the Remark and the MobileRemark of each template, building a new Tag
  ''' from each content. Whether duplicate contents merge depends on how Tag defines equality.
  ''' </summary>
  Private Function GetExistingTags(remarkTemplateFolder As RemarkTemplateFolder) As HashSet(Of Tag)
    Dim result As New HashSet(Of Tag)
    If remarkTemplateFolder Is Nothing Then remarkTemplateFolder = _rootTemplateFolder

    For Each rt As RemarkTemplate In remarkTemplateFolder.Templates.Values.OfType(Of RemarkTemplate)
      If rt.Remark IsNot Nothing Then
        result.AddRange(rt.Remark.Tags.Select(Function(kv) New Tag(kv.Value.Content)))
      End If
      If rt.MobileRemark IsNot Nothing Then
        result.AddRange(rt.MobileRemark.Tags.Select(Function(kv) New Tag(kv.Value.Content)))
      End If
    Next

    For Each tsf As RemarkTemplateFolder In remarkTemplateFolder.TemplateFolders.Values.OfType(Of RemarkTemplateFolder)
      ' Each subfolder returns its own set, which is merged into this folder's set, so the root
      ' call yields the union for the whole tree.
      result.AddRange(GetExistingTags(tsf))
    Next

    Return result
  End Function

#End Region

  ''' <summary>
  ''' Persists the whole tree through the root folder, which must already be loaded.
  ''' </summary>
  Public Sub Store() Implements IStorable.Store
    _rootTemplateFolder.Store()
  End Sub

End Class
