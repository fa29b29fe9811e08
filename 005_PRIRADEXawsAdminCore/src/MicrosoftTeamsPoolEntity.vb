' Defines a stored channel record holding a name, description, webhook URI, culture, time zone and
' channel type, on top of an abstract base that requires an ID, a Name and a search test. Property
' setters call MarkAsModified only when the value actually changes, and the constructors mark the
' object as new or loaded. Add, Edit and Remove persist through an IDataProvider. Edit first flags
' dependent remarks and groups. Remove first strips the channel's ID from remarks, groups, remark
' templates and the preview-channel setting, and stores those lists. The GetReferencing functions
' merge objects that point at the channel directly with those reached through its groups,
' deduplicated by ID.
#Region "Imports"

Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.Utils.Persistency
#End Region

Public Class MicrosoftTeamsChannel
	Inherits MicrosoftTeamsPoolEntity
	Implements ICloneable

#Region "Fields"

	Private _publicationHelper As PublicationHelper = Nothing
	Private _id As Guid

	Private _name As String
	Private _description As String

	Private _webhookUri As Uri
	Private _language As Globalization.CultureInfo
	Private _timezone As TimeZoneInfo
	Private _channelType As MicrosoftTeamsChannelType

#End Region

#Region "Interface Properties"
	Public Overrides ReadOnly Property ID As Guid
		Get
			Return _id
		End Get
	End Property

       Public Overrides Property Name As String
           Get
               Return _name
           End Get
           Set(value As String)
               ' VB string comparison treats Nothing and "" as equal, so assigning "" to a Nothing
               ' name does not mark the channel modified.
               If value <> _name Then
                   _name = value
                   MarkAsModified()
               End If
           End Set
       End Property

       Public Property Description As String
           Get
               ' The getter never returns Nothing: a missing description becomes String.Empty on
               ' first read, which MatchesSearch relies on.
               If _description Is Nothing Then
                   _description = String.Empty
               End If
               Return _description
           End Get
           Set(value As String)
               If value <> _description Then
                   _description = value
                   MarkAsModified()
               End If
           End Set
       End Property

	Public Property WebhookUri As Uri
		Get
			Return _webhookUri
		End Get
		Set(value As Uri)
			' Uses Uri's equality operator, which accepts Nothing on either side, so clearing or
			' setting the URI compares without a null check.
			If Not _webhookUri = value Then
				_webhookUri = value
				MarkAsModified()
			End If
		End Set
	End Property

	Public Property Language As Globalization.CultureInfo
		Get
			Return _language
		End Get
		Set(value As Globalization.CultureInfo)
			' The shared Object.Equals handles Nothing on both sides and then compares by value,
			' so an equal culture instance does not count as a change.
			If Equals(value, _language) Then
				Return
			End If
			_language = value
			MarkAsModified()
		End Set
	End Property

	Public Property Timezone As TimeZoneInfo
		Get
			Return _timezone
		End Get
		Set(value As TimeZoneInfo)
			If Equals(value, _timezone) Then
				Return
			End If
			_timezone = value
			MarkAsModified()
		End Set
	End Property

	Public Property ChannelType As MicrosoftTeamsChannelType
		Get
			Return _channelType
		End Get
		Set(value As MicrosoftTeamsChannelType)
			If value = _channelType Then
				Return
			End If
			_channelType = value
			MarkAsModified()
		End Set
	End Property

#End Region

#Region "Constructors"

	''' <summary>
	''' Used only by CreateMicrosoftTeamsChannel. The object starts as new, and SetDefaultValues
	''' then fills its fields.
	''' </summary>
	Private Sub New(ByVal id As Guid)
		_id = id
		MarkAsNew()
	End Sub

	''' <summary>
	''' Used for data that already exists and by Clone. Fields are set directly, bypassing the
	''' setters, so no modification is recorded and the object is marked loaded.
	''' </summary>
	Friend Sub New(id As Guid, name As String, webhookUri As Uri, language As Globalization.CultureInfo, timezone As TimeZoneInfo, description As String, channelType As MicrosoftTeamsChannelType)
		_id = id
		_name = name
		_description = description
		_webhookUri = webhookUri
		_language = language
		_timezone = timezone
		_channelType = channelType
		MarkAsLoaded()
	End Sub

#End Region

	Private Sub SetDefaultValues()
		_name = String.Empty
		_description = String.Empty
		_webhookUri = Nothing
		_language = Nothing
		_timezone = Nothing
		' New channels default to the Workflow type.
		_channelType = MicrosoftTeamsChannelType.Workflow
		MarkAsNew()
	End Sub

	''' <summary>
	''' Removes this ID from recipient maps in active, archived and removed remarks and from groups'
	''' channel maps, and stores both lists. It then cleans the remarks inside remark templates and
	''' clears the preview-channel setting, so nothing persisted still points at the deleted
	''' channel.
	''' </summary>
	Private Sub RemoveReferences(ByVal provider As IDataProvider)
		RemarkGroups.List.ProcessRemarks(
			Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID),
			Sub(r)
				r.MicrosoftTeamsRecipients.Remove(ID)
			End Sub)
		RemarkGroups.List.ProcessArchivedRemarks(
			Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID),
			Sub(r)
				r.MicrosoftTeamsRecipients.Remove(ID)
			End Sub)
		RemarkGroups.List.ProcessRemovedRemarks(
			Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID),
			Sub(r)
				r.MicrosoftTeamsRecipients.Remove(ID)
			End Sub)
		MicrosoftTeamsGroups.List.ProcessItems(
			Function(g) g.TeamsChannels.ContainsKey(ID),
			Sub(g)
				g.TeamsChannels.Remove(ID)
			End Sub)
		MicrosoftTeamsGroups.List.Store()
		RemarkGroups.List.Store()
		' Each item here is a template remark. Its Remark's recipients are edited in place, and
		' the templates are stored once after the loop.
		For Each remarkTemplateRemark In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me)
			remarkTemplateRemark.Remark.MicrosoftTeamsRecipients.Remove(ID)
		Next
		RemarkTemplates.List.Store()
		' Only touches and stores Settings when this channel is the configured preview channel.
		If IsPreviewChannel() Then
			Settings.Instance.MicrosoftTeamsSettings.PreviewChannel = Nothing
			Settings.Instance.Store()
		End If
	End Sub

	Public Shared Function CreateMicrosoftTeamsChannel(ByVal id As Guid) As MicrosoftTeamsChannel
		Dim retVal = New MicrosoftTeamsChannel(id)
		retVal.SetDefaultValues()
		Return retVal
	End Function

	''' <summary>
	''' Example: remarks A and B reference the channel directly, and group G is referenced by B and
	''' C; the result holds A, B and C once each. ToDictionary expects the direct query to return
	''' each remark Id only once.
	''' </summary>
	Public Function GetReferencingRemarks(referencingGroups As List(Of MicrosoftTeamsGroup)) As List(Of Remark)
		Dim remarks = RemarkGroups.List.GetRemarksReferencingTo(Me) _
		   .ToDictionary(Function(referencingRemark) referencingRemark.Id)
		For Each referencingGroup In referencingGroups
			For Each referencingRemark In RemarkGroups.List.GetRemarksReferencingTo(referencingGroup)
				If remarks.ContainsKey(referencingRemark.Id) Then Continue For
				remarks.Add(referencingRemark.Id, referencingRemark)
			Next
		Next
		Return remarks.Values.ToList()
	End Function

	''' <summary>
	''' Same merge as GetReferencingRemarks, applied to archived remarks.
	''' </summary>
	Public Function GetReferencingArchivedRemarks(referencingGroups As List(Of MicrosoftTeamsGroup)) As List(Of Remark)
		Dim archivedRemarks = RemarkGroups.List.GetArchivedRemarksReferencingTo(Me) _
		   .ToDictionary(Function(referencingArchivedRemark) referencingArchivedRemark.Id)
		For Each referencingGroup In referencingGroups
			For Each referencingArchivedRemark In RemarkGroups.List.GetArchivedRemarksReferencingTo(referencingGroup)
				If archivedRemarks.ContainsKey(referencingArchivedRemark.Id) Then Continue For
				archivedRemarks.Add(referencingArchivedRemark.Id, referencingArchivedRemark)
			Next
		Next
		Return archivedRemarks.Values.ToList()
	End Function

	''' <summary>
	''' Same merge applied to removed remarks.
	''' </summary>
	Public Function GetReferencingRemovedRemarks(referencingGroups As List(Of MicrosoftTeamsGroup)) As List(Of Remark)
		Dim removedRemarks = RemarkGroups.List.GetRemovedRemarksReferencingTo(Me) _
		   .ToDictionary(Function(referencingRemovedRemark) referencingRemovedRemark.Id)
		For Each referencingGroup In referencingGroups
			For Each referencingRemovedRemark In RemarkGroups.List.GetRemovedRemarksReferencingTo(referencingGroup)
				If removedRemarks.ContainsKey(referencingRemovedRemark.Id) Then Continue For
				removedRemarks.Add(referencingRemovedRemark.Id, referencingRemovedRemark)
			Next
		Next
		Return removedRemarks.Values.ToList()
	End Function

	Public Function GetReferencingMicrosoftTeamsGroups() As List(Of MicrosoftTeamsGroup)
		Return MicrosoftTeamsGroups.List.GetGroupsReferencingTo(Me)
	End Function

	''' <summary>
	''' Deduplicates template remarks by their ID across direct and group-based references.
	''' </summary>
	Public Function GetReferencingRemarkTemplates(referencingGroups As List(Of MicrosoftTeamsGroup)) As List(Of RemarkTemplate)
		Dim templates = RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me) _
			.ToDictionary(Function(referencingRemarkTemplate) referencingRemarkTemplate.ID)
		For Each referencingGroup In referencingGroups
			For Each referencingRemarkTemplate In RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(referencingGroup)
				If templates.ContainsKey(referencingRemarkTemplate.ID) Then Continue For
				templates.Add(referencingRemarkTemplate.ID, referencingRemarkTemplate)
			Next
		Next
		Return templates.Values.ToList()
	End Function

	Public Function IsPreviewChannel() As Boolean
		' When no preview channel is set, the left side is Nothing, which never equals a Guid?
		' with a value, so the result is False.
		Return Nullable.Equals(Of Guid)(Settings.Instance.MicrosoftTeamsSettings.PreviewChannel?.ID, New Guid?(ID))
	End Function

	Public Function Clone() As Object Implements ICloneable.Clone
		' The URI is rebuilt from its string into a separate instance, while the culture and time
		' zone objects are shared. The copy goes through the loaded constructor, so it is marked
		' loaded even if the source is new.
		Return New MicrosoftTeamsChannel(_id, _name, If(_webhookUri Is Nothing, Nothing, New Uri(_webhookUri.ToString())), _language, _timezone, _description, _channelType)
	End Function

	Public Overrides Function MatchesSearch(pattern As String) As Boolean
		' Returns True when the pattern is found in either the name or the description.
		Return (Name.ContainsIgnoringCase(pattern) OrElse Description.ContainsIgnoringCase(pattern))
	End Function

	Public Function GetContentString() As String
		' Returns the webhook URI as text, or an empty string when none is set.
		Return If(_webhookUri?.ToString(), String.Empty)
	End Function

	''' <summary>
	''' Does nothing when markAsDirty is False. Otherwise every remark that lists this channel gets
	''' its ExternalRecipients property flagged as reference-modified, and groups containing the
	''' channel propagate the flag. Only the groups list is stored here.
	''' </summary>
	Friend Sub MarkReferencingObjects(ByVal markAsDirty As Boolean)
		If markAsDirty Then
			RemarkGroups.List.
				ProcessRemarks(
					Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID),
					Sub(r)
						r.MarkAsReferenceModified(
							New RemarkPropertyCollection From {
								RemarkProperty.ExternalRecipients
							})
					End Sub)
			RemarkGroups.List.
				ProcessArchivedRemarks(
					Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID),
					Sub(r)
						r.MarkAsReferenceModified(
							New RemarkPropertyCollection From {
								RemarkProperty.ExternalRecipients
							})
					End Sub)
			RemarkGroups.List.
				ProcessRemovedRemarks(
					Function(r) r.MicrosoftTeamsRecipients.ContainsKey(ID),
					Sub(r)
						r.MarkAsReferenceModified(
							New RemarkPropertyCollection From {
								RemarkProperty.ExternalRecipients
							})
					End Sub)
			MicrosoftTeamsGroups.List.
			   ProcessItems(
				   Function(g) g.TeamsChannels.ContainsKey(ID),
				   Sub(g)
					   g.MarkReferencingObjects(markAsDirty)
				   End Sub)
			MicrosoftTeamsGroups.List.Store()
		End If
	End Sub

	''' <summary>
	''' After the provider persists the channel, it is marked loaded so that later setter calls
	''' register as modifications.
	''' </summary>
	Friend Sub Add(ByVal provider As IDataProvider)
		provider.AddMicrosoftTeamsChannel(Me)
		_publicationHelper.Reset()
		MarkAsLoaded()
	End Sub

	Friend Sub Edit(ByVal provider As IDataProvider)
		' NeedsPublication is read before the provider edit and before Reset, so dependents are
		' flagged according to the state that existed before saving.
		MarkReferencingObjects(_publicationHelper.NeedsPublication)
		provider.EditMicrosoftTeamsChannel(Me)
		_publicationHelper.Reset()
		MarkAsLoaded()
	End Sub

	Friend Sub Remove(ByVal provider As IDataProvider)
		' References are removed and their lists stored before the provider deletes the channel
		' itself.
		RemoveReferences(provider)
		provider.RemoveMicrosoftTeamsChannel(Me)
		MarkAsDeleted()
	End Sub

End Class

''' <summary>
''' Requires subclasses to supply an ID that also serves as IObjectIdentity.ID, an editable Name,
''' and a search predicate used for filtering.
''' </summary>
Public MustInherit Class MicrosoftTeamsPoolEntity
	Inherits ObjectBase
	Implements IObjectIdentity

	Public MustOverride ReadOnly Property ID As Guid Implements IObjectIdentity.ID
	Public MustOverride Property Name As String
	Public MustOverride Function MatchesSearch(pattern As String) As Boolean
End Class
