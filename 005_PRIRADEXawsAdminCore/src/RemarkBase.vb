' Abstract base for a persisted remark, holding its identity, audit stamps for creation,
' modification, archival and removal, a status, a type, a notice and two multilingual texts.
' Setters for Type, Notice and the two texts record the changed property in _modifiedProperties
' and call MarkAsModified, and Type and text changes also raise NeedsPublication. One constructor
' starts a new remark, the other rebuilds a stored one and afterwards wipes the change tracking
' its own assignments caused. The archival and removal helpers keep the two states apart, since
' setting one clears the other.
Imports PRIRADEX.Utils.Xml

Public MustInherit Class RemarkBase
	Inherits PRIRADEX.Utils.Persistency.ObjectBase

#Region "Standard Attributes"

	''' <summary>
	''' Names of properties changed since the object was created or loaded; the loading constructor
	''' clears it last, so its own assignments are not counted.
	''' </summary>
	Protected ReadOnly _modifiedProperties As New RemarkPropertyCollection

	Private _NeedsPublication As Boolean = False
	Public Property NeedsPublication() As Boolean
		Get
			Return _NeedsPublication
		End Get
		Set(value As Boolean)
			_NeedsPublication = value
		End Set
	End Property

	Private _Id As System.Guid
	Public Overridable ReadOnly Property Id() As System.Guid
		Get
			Return _Id
		End Get
	End Property

	Private _CreationDate As Nullable(Of System.DateTime)
	Public ReadOnly Property CreationDate() As Nullable(Of System.DateTime)
		Get
			Return _CreationDate
		End Get
	End Property

	Private _ModificationDate As System.DateTime
	Public Property ModificationDate() As System.DateTime
		Get
			Return _ModificationDate
		End Get
		Set(value As System.DateTime)
			_ModificationDate = value
		End Set
	End Property

	Private _ArchivalDate As Nullable(Of System.DateTime)
	Public Property ArchivalDate() As Nullable(Of System.DateTime)
		Get
			Return _ArchivalDate
		End Get
		Set(value As Nullable(Of System.DateTime))
			_ArchivalDate = value
		End Set
	End Property

	Private _RemovalDate As Nullable(Of System.DateTime)
	Public Property RemovalDate() As Nullable(Of System.DateTime)
		Get
			Return _RemovalDate
		End Get
		Set(value As Nullable(Of System.DateTime))
			_RemovalDate = value
		End Set
	End Property


	''' <summary>
	''' Field initializers run before either constructor body, so a new remark gets the current
	''' Windows account name in all four "By" fields, while the loading constructor overwrites them
	''' with stored values.
	''' </summary>
	Private _CreatedBy As String = GetModifierName()
	Public ReadOnly Property CreatedBy() As String
		Get
			Return _CreatedBy
		End Get
	End Property

	Private _ModifiedBy As String = GetModifierName()
	Public Property ModifiedBy() As String
		Get
			Return _ModifiedBy
		End Get
		Set(value As String)
			_ModifiedBy = value
		End Set
	End Property

	Private _ArchivedBy As String = GetModifierName()
	Public Property ArchivedBy() As String
		Get
			Return _ArchivedBy
		End Get
		Set(value As String)
			_ArchivedBy = value
		End Set
	End Property

	Private _RemovedBy As String = GetModifierName()
	Public Property RemovedBy() As String
		Get
			Return _RemovedBy
		End Get
		Set(value As String)
			_RemovedBy = value
		End Set
	End Property


	Private _status As RemarkStatus
	Public Property Status() As RemarkStatus
		Get
			Return _status
		End Get
		Protected Set(value As RemarkStatus)
			' Unlike the Type setter, a status change is only recorded in the change list; it
			' neither calls MarkAsModified nor raises the publication flag.
			If value <> _status Then
				_status = value
				_modifiedProperties.Add(RemarkProperty.Status)
			End If
		End Set
	End Property

	Protected _type As RemarkType
	Public Property Type() As RemarkType
		Get
			Return _type
		End Get
		Set(value As RemarkType)
			If value <> _type Then
				_type = value
				_modifiedProperties.Add(RemarkProperty.Type)
				MyBase.MarkAsModified()
				SetPublicationNeed()
			End If
		End Set
	End Property

	Private _reason As MultilingualString
	Public ReadOnly Property Reason() As MultilingualString
		Get
			Return _reason
		End Get
	End Property

	Private _message As MultilingualString
	Public ReadOnly Property Message() As MultilingualString
		Get
			Return _message
		End Get
	End Property

	Protected _notice As String
	Public Property Notice() As String
		Get
			Return _notice
		End Get
		Set(value As String)
			' The shared String.Equals treats two Nothing values as equal, so assigning Nothing
			' over Nothing records no change.
			If Not (String.Equals(value, _notice)) Then
				_notice = value
				_modifiedProperties.Add(RemarkProperty.Notice)
				MyBase.MarkAsModified()
			End If
		End Set
	End Property

#End Region

	Protected Friend Sub UpdateModifier()
		ModificationDate = Date.Now
		ModifiedBy = GetModifierName()
	End Sub

	Protected Friend Sub ClearArchival()
		ArchivalDate = Nothing
		ArchivedBy = Nothing
	End Sub

	Protected Friend Sub UpdateArchival()
		' Removal is cleared first, so a remark carries archival or removal data but not both;
		' UpdateRemoval does the mirror image.
		ClearRemoval()
		ArchivalDate = DateTime.Now
		ArchivedBy = GetModifierName()
	End Sub

	Protected Friend Sub ClearRemoval()
		RemovalDate = Nothing
		RemovedBy = Nothing
	End Sub

	Protected Friend Sub UpdateRemoval()
		ClearArchival()
		RemovalDate = Date.Now
		RemovedBy = GetModifierName()
	End Sub

	Private Function GetModifierName() As String
		' Returns the account name of the Windows identity the current code runs under.
		Return System.Security.Principal.WindowsIdentity.GetCurrent().Name
	End Function

	Protected Sub SetPublicationNeed()
		NeedsPublication = True
	End Sub

	Protected Sub ResetPublicationNeed()
		NeedsPublication = False
	End Sub

	Public Overridable ReadOnly Property IsRemarkPublishedOnce() As Boolean
		Get
			' True as soon as the status has moved off New, whatever the later status is.
			Return Me.Status <> RemarkStatus.New
		End Get
	End Property


	Protected _lastUpdate As String
	Public Property LastUpdate() As String
		Get
			Return _lastUpdate
		End Get
		Set(value As String)
			_lastUpdate = value
		End Set
	End Property

	Protected Sub New(ByVal id As System.Guid)
		_Id = id
		_CreationDate = DateTime.Now
		' A new remark starts with its modification stamp equal to its creation instant.
		ModificationDate = CreationDate.Value
		_status = RemarkStatus.New
		MyBase.MarkAsNew()
	End Sub
	Protected Sub New(ByVal id As System.Guid, ByVal creationDate As Nullable(Of System.DateTime), ByVal modificationDate As System.DateTime, ByVal archivalDate As Nullable(Of System.DateTime), ByVal removalDate As Nullable(Of System.DateTime), _
		 ByVal createdBy As String, ByVal modifiedBy As String, ByVal archivedBy As String, ByVal removedBy As String, _
		 ByVal status As RemarkStatus, ByVal type As RemarkType, _
		 ByVal notice As String, _
		 ByVal reason As MultilingualString, ByVal message As MultilingualString, ByVal lastUpdate As String)
		_Id = id
		_CreationDate = creationDate
		Me.ModificationDate = modificationDate
		Me.ArchivalDate = archivalDate
		Me.RemovalDate = removalDate
		_CreatedBy = createdBy
		Me.ModifiedBy = modifiedBy
		Me.ArchivedBy = archivedBy
		Me.RemovedBy = removedBy
		_status = status
		_type = type
		_notice = notice

		Me.LastUpdate = lastUpdate

		' SetReason and SetMessage go through MultilingualStringValueChanged, which marks the
		' object modified and raises the publication flag, so the clear, reset and MarkAsLoaded
		' below must come after them to leave the loaded remark unchanged.
		SetReason(reason)
		SetMessage(message)

		_modifiedProperties.Clear()
		ResetPublicationNeed()
		MyBase.MarkAsLoaded()
	End Sub

	''' <summary>
	''' Shared path for both a text being replaced and a text editing itself through its
	''' ValueChanged event.
	''' </summary>
	Private Sub MultilingualStringValueChanged(ByVal e As RemarkProperty)
		_modifiedProperties.Add(e)
		MyBase.MarkAsModified()
		SetPublicationNeed()
	End Sub


	Private Sub ReasonValueChanged()
		MultilingualStringValueChanged(RemarkProperty.Reason)
	End Sub
	Private Sub MessageValueChanged()
		MultilingualStringValueChanged(RemarkProperty.Message)
	End Sub

	Public Sub SetReason(ByVal value As MultilingualString)
		' Object.Equals also copes with Nothing, so setting the same instance or an equal value
		' does nothing and fires no change.
		If Not (Object.Equals(_reason, value)) Then
			If Not (Reason Is Nothing) Then
				' The handler is detached from the old text so its later edits no longer mark this
				' remark as modified.
				RemoveHandler Reason.ValueChanged, AddressOf ReasonValueChanged
			End If

			_reason = value
			MultilingualStringValueChanged(RemarkProperty.Reason)

			AddHandler _reason.ValueChanged, AddressOf ReasonValueChanged
		End If
	End Sub

	Public Sub SetMessage(ByVal value As MultilingualString)
		If Not (Object.Equals(_message, value)) Then
			If Not (Message Is Nothing) Then
				RemoveHandler Message.ValueChanged, AddressOf MessageValueChanged
			End If

			_message = value
			MultilingualStringValueChanged(RemarkProperty.Message)

			AddHandler _message.ValueChanged, AddressOf MessageValueChanged
		End If
	End Sub


	Public Sub ClearArchivalAndRemovalInformation()
		ClearArchival()
		ClearRemoval()
	End Sub

	''' <summary>
	''' OrElse stops at the first hit. Texts match the pattern anywhere, ignoring case, and the
	''' default message is turned from XML into plain text first so markup does not match; the
	''' creator and modifier names match only as a prefix, e.g. "dom" matches "DOMAIN\name" but
	''' "name" does not.
	''' </summary>
	Public Function MatchesSearch(ByVal pattern As String) As Boolean
		Return Reason.Default.ContainsIgnoringCase(pattern) OrElse _
			   Reason.Localizations.Any(Function(kp) kp.Value.MatchesSearch(pattern)) OrElse _
			   TextConverter.XmlToPlainText(Message.Default, False).ContainsIgnoringCase(pattern) OrElse _
			   Message.Localizations.Any(Function(kp) kp.Value.MatchesSearch(pattern)) OrElse _
			   CreatedBy.StartsWithIgnoringCase(pattern) OrElse _
			   ModifiedBy.StartsWithIgnoringCase(pattern) OrElse _
			   Notice.ContainsIgnoringCase(pattern)
	End Function

End Class
