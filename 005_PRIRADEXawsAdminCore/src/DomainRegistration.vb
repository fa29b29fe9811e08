''' <summary>
''' Models a domain-based registration option whose ownership is either pending or verified, and
''' offers a generic keyed collection of registration options. A new registration comes from
''' CreateDomainRegistration, which marks it new and pending, while loaded data goes through the
''' Friend constructor with an explicit status. Setters flag the object modified only on real
''' changes, and Equals plus UpdateValues decide what merges treat as a change.
''' RegistrationOptionCollection.AddOrUpdate follows an incoming list by replacing differing
''' entries, adding unknown IDs and removing absent ones.
''' </summary>
Public Class DomainRegistration
	Inherits RegistrationOption

	#Region "[	Types	]"

	Public Enum RegistrationStatus
		''' <summary>
		''' The account verification is pending.
		''' </summary>
		Pending = 0
		''' <summary>
		''' The account ownership has been verified.
		''' </summary>
		Verified = 1
	End Enum

	#End Region

	#Region "[	Fields	]"

	''' <summary>
	''' Exposed read-only through DefaultRegionName; nothing in this class assigns it to a
	''' registration.
	''' </summary>
	Private Shared _DefaultRegionName As String = "[n/a]"

	Private _domainName As String
	Private _region As String
	Private _verificationUser As String
	Private _status As RegistrationStatus

	#End Region

	#Region "[	Properties	]"

	Public Shared ReadOnly Property DefaultRegionName As String
		Get
			Return _DefaultRegionName
		End Get
	End Property

	Public Property DomainName As String
		Get
			Return _domainName
		End Get
		Set(value As String)
			' String <> treats Nothing and "" as equal, so a change between them is not recorded;
			' the other string setters behave the same way.
			If _domainName <> value Then
				_domainName = value
				MarkAsModified()
			End If
		End Set
	End Property

	Public Property Region As String
		Get
			Return _region
		End Get
		Set(value As String)
			If _region <> value Then
				_region = value
				MarkAsModified()
			End If
		End Set
	End Property

	Public Property VerificationUser As String
		Get
			Return _verificationUser
		End Get
		Set(value As String)
			If _verificationUser <> value Then
				_verificationUser = value
				MarkAsModified()
			End If
		End Set
	End Property

	Public Property Status As RegistrationStatus
		Get
			Return (_status)
		End Get
		Set(value As RegistrationStatus)
			If value <> _status Then
				_status = value
				MarkAsModified()
			End If
		End Set
	End Property

	#End Region

	#Region "[	Constructors	]"

	''' <summary>
	''' Starts the registration as Pending and marks it new.
	''' </summary>
	Private Sub New(id As Guid, domainName As String, region As String,
					verificationUser As String, deviceRegistrationsCount As Integer)
		MyBase.New(id, deviceRegistrationsCount)

		_domainName = domainName
		_region = region
		_verificationUser = verificationUser
		_status = DomainRegistration.RegistrationStatus.Pending

		MarkAsNew()
	End Sub

	''' <summary>
	''' Used when loading existing registrations. The status comes from the caller, and the object
	''' is marked loaded, so no change is pending.
	''' </summary>
	Friend Sub New(id As Guid, domainName As String, region As String, verificationUser As String, status As RegistrationStatus, deviceRegistrationsCount As Integer)
		MyBase.New(id, deviceRegistrationsCount)

		_domainName = domainName
		_region = region
		_verificationUser = verificationUser
		_status = status

		MarkAsLoaded()
	End Sub

	#End Region

	#Region "[	Shared Factory Methods	]"

	''' <summary>
	''' The verificationAddress argument becomes VerificationUser.
	''' </summary>
	Public Shared Function CreateDomainRegistration(id As Guid, domainName As String, region As String,
													verificationAddress As String, deviceRegistrationsCount As Integer) As DomainRegistration
		Return New DomainRegistration(id, domainName, region, verificationAddress, deviceRegistrationsCount)
	End Function

	#End Region

	#Region "[	Overrides	]"

	Public Overrides Function Clone() As Object
		Return New DomainRegistration(ID, _domainName, _region, _verificationUser, _status)
	End Function

	''' <summary>
	''' Compares ID, DomainName, Region, VerificationUser and Status. DeviceRegistrationsCount takes
	''' no part, so a merge never treats a count change alone as a difference.
	''' </summary>
	Public Overrides Function Equals(obj As Object) As Boolean
		If obj Is Nothing OrElse Not (TypeOf obj Is DomainRegistration) Then
			Return (False)
		End If

		Dim other As DomainRegistration = DirectCast(obj, DomainRegistration)

		If Me.ID <> other.ID Then
			Return (False)

		ElseIf Me.DomainName <> other.DomainName Then
			Return (False)

		ElseIf Me.Region <> other.Region Then
			Return (False)

		ElseIf Me.VerificationUser <> other.VerificationUser Then
			Return (False)

		ElseIf Me.Status <> other.Status Then
			Return (False)

		Else
			Return (True)
		End If
	End Function

	''' <summary>
	''' Copies the four compared fields through their setters, so each field that differs marks this
	''' object modified; ID and count stay as they were.
	''' </summary>
	Public Sub UpdateValues(source As DomainRegistration)
		With source
			Me.DomainName = .DomainName
			Me.Region = .Region
			Me.VerificationUser = .VerificationUser
			Me.Status = .Status
		End With
	End Sub

	Public Overrides Function ToString() As String
		Return (Me.DomainName)
	End Function

	''' <summary>
	''' A case-insensitive hit in either the domain name or the region counts as a match.
	''' </summary>
	Public Overrides Function MatchesSearch(pattern As String) As Boolean
		Return (Me.DomainName.ContainsIgnoringCase(pattern) OrElse Me.Region.ContainsIgnoringCase(pattern))
	End Function

	''' <summary>
	''' Collects into a new set the group's remarks whose RegistrationOptions contain this ID. The
	''' archived and removed variants below do the same over their own dictionaries.
	''' </summary>
	Public Overrides Function GetReferencingRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
		Dim referencingRemarks As New HashSet(Of MobileRemark)
		For Each referencingRemark As MobileRemark In remarkGroup.Remarks.Values _
			.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))

			referencingRemarks.Add(referencingRemark)
		Next
		Return (referencingRemarks)
	End Function

	Public Overrides Function GetReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
		Dim referencingRemarks As New HashSet(Of MobileRemark)
		For Each referencingRemark As MobileRemark In remarkGroup.ArchivedRemarks.Values _
			.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))

			referencingRemarks.Add(referencingRemark)
		Next
		Return (referencingRemarks)
	End Function

	Public Overrides Function GetReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup) As HashSet(Of MobileRemark)
		Dim referencingRemarks As New HashSet(Of MobileRemark)
		For Each referencingRemark As MobileRemark In remarkGroup.RemovedRemarks.Values _
			.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))

			referencingRemarks.Add(referencingRemark)
		Next
		Return (referencingRemarks)
	End Function

	Public Overrides Function GetReferencingRemarkTemplates() As List(Of RemarkTemplate)
		Return (RemarkTemplates.List.GetRemarkTemplateRemarksReferencingTo(Me))
	End Function

	''' <summary>
	''' Only each remark's own RegistrationOptions is changed, not the Remarks dictionary being
	''' enumerated.
	''' </summary>
	Public Overrides Sub RemoveFromReferencingRemarks(remarkGroup As MobileRemarkGroup)
		For Each referencingRemark As MobileRemark In remarkGroup.Remarks.Values _
			.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))

			referencingRemark.RegistrationOptions.Remove(Me.ID)
		Next
	End Sub

	Public Overrides Sub RemoveFromReferencingArchivedRemarks(remarkGroup As MobileRemarkGroup)
		For Each referencingRemark As MobileRemark In remarkGroup.ArchivedRemarks.Values _
			.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))

			referencingRemark.RegistrationOptions.Remove(Me.ID)
		Next
	End Sub

	Public Overrides Sub RemoveFromReferencingRemovedRemarks(remarkGroup As MobileRemarkGroup)
		For Each referencingRemark As MobileRemark In remarkGroup.RemovedRemarks.Values _
			.Where(Function(r) r.RegistrationOptions.ContainsKey(Me.ID))

			referencingRemark.RegistrationOptions.Remove(Me.ID)
		Next
	End Sub

	''' <summary>
	''' The ID is removed from the MobileRemark of every template that GetReferencingRemarkTemplates
	''' returns.
	''' </summary>
	Public Overrides Sub RemoveFromReferencingRemarkTemplates()
		For Each template As RemarkTemplate In GetReferencingRemarkTemplates()
			template.MobileRemark.RegistrationOptions.Remove(Me.ID)
		Next
	End Sub

	#End Region

End Class

''' <summary>
''' Represents a collection of registration options mapped in ID - RegistrationOption pairs.
''' </summary>
Public Class RegistrationOptionCollection
	Inherits PRIRADEX.Utils.Collections.PersistentDictionary(Of Guid, RegistrationOption)

	#Region "[	Constructors	]"

	Public Sub New()
		MyBase.New("RegistrationOptionCollection")
	End Sub

	#End Region

	#Region "[	Public	]"

	''' <summary>
	''' Keys each option by its own ID.
	''' </summary>
	Public Overloads Sub Add(value As RegistrationOption)
		MyBase.Add(value.ID, value)
	End Sub

	Public Overloads Sub AddRange(iEnumerable As IEnumerable(Of RegistrationOption))
		For Each value As RegistrationOption In iEnumerable
			Me.Add(value)
		Next
	End Sub

	''' <summary>
	''' Performs merging of the options into the collection.
	''' </summary>
	''' <param name="options">The registration options to be added or updated.</param>
	Public Sub AddOrUpdate(options As List(Of RegistrationOption))
		' Every existing key starts as a removal candidate and is struck off when the incoming
		' list contains it.
		Dim removableOptionIds As New List(Of Guid)(Me.Keys)

		For Each option_ As RegistrationOption In options
			If Me.ContainsKey(option_.ID) Then
				removableOptionIds.Remove(option_.ID)
				' Equals runs on the stored option, so its own type's override decides, and an
				' option of another type with the same ID is never equal. Unlike the typed
				' collections, the incoming instance replaces the stored one instead of being
				' copied into it.
				If Not Me.Item(option_.ID).Equals(option_) Then
					Me.Item(option_.ID) = option_
					Me.MarkAsModified()
				End If
			Else
				Me.Add(option_)
			End If
		Next

		' Keys absent from the incoming list are removed here. Example: holding A and B and given
		' B and C, C is added and A removed.
		For Each optionId As Guid In removableOptionIds
			Me.Remove(optionId)
		Next
	End Sub

	#End Region
End Class
