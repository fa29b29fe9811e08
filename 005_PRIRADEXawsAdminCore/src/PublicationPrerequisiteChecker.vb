''' <summary>
''' Checks desktop and mobile remark groups for conditions that block publishing and collects each
''' offending group in a result, with one flag per reason. Each group is refreshed before it is
''' inspected, so the checks see its current endpoints and registrations. A desktop group is flagged
''' only when it has no endpoints. A mobile group can collect several flags on one entry. IsEmpty on
''' the result reports whether anything was found.
''' </summary>
Public Class PublicationPrerequisiteChecker

	Public Shared Function CheckPrerequisites(remarkGroups As List(Of RemarkGroup),
											  mobileRemarkGroups As List(Of MobileRemarkGroup)) As PrerequisiteCheckResult
		Dim Result As New PrerequisiteCheckResult()

		' A Nothing list is skipped, so either kind of group can be checked on its own.
		If Not remarkGroups Is Nothing Then
			For Each rg As RemarkGroup In remarkGroups
				rg.Refresh()
				If rg.Endpoints.Count = 0 Then
					Result.ProblematicRemarkGroups.Add(New PrerequisiteCheckResultEntry(rg) With {
									.HasMissingEndpoints = True
							})
				End If
			Next
		End If

		If Not mobileRemarkGroups Is Nothing Then
			For Each rg As MobileRemarkGroup In mobileRemarkGroups
				rg.Refresh()
				' Whichever check fails first creates the entry, and later checks reuse it, so
				' each group appears at most once in the list.
				Dim ResultEntry As MobilePrerequisiteCheckResultEntry = Nothing

				If rg.Endpoints.Count = 0 Then
					If ResultEntry Is Nothing Then
						ResultEntry = New MobilePrerequisiteCheckResultEntry(rg)
						Result.ProblematicMobileRemarkGroups.Add(ResultEntry)
					End If
					ResultEntry.HasMissingEndpoints = True
				End If

				' All returns true on an empty collection, so a mobile group with no endpoints
				' gets both HasMissingEndpoints and HasOnlyWebEndpoints.
				If rg.Endpoints.All(Function(endpoint) endpoint.Value.OutputFormat.Type = OutputFormatType.Web) Then
					If ResultEntry Is Nothing Then
						ResultEntry = New MobilePrerequisiteCheckResultEntry(rg)
						Result.ProblematicMobileRemarkGroups.Add(ResultEntry)
					End If
					ResultEntry.HasOnlyWebEndpoints = True
				End If

				' The group is flagged only when it has neither code nor domain registrations; one
				' registration of either kind is enough to pass.
				If rg.CodeRegistrations.Count = 0 AndAlso rg.DomainRegistrations.Count = 0 Then
					If ResultEntry Is Nothing Then
						ResultEntry = New MobilePrerequisiteCheckResultEntry(rg)
						Result.ProblematicMobileRemarkGroups.Add(ResultEntry)
					End If
					ResultEntry.HasMissingRegistrationOptions = True
				End If

				If rg.DomainRegistrations.Values.Any(Function(d) d.Status = DomainRegistration.RegistrationStatus.Pending) Then
					If ResultEntry Is Nothing Then
						ResultEntry = New MobilePrerequisiteCheckResultEntry(rg)
						Result.ProblematicMobileRemarkGroups.Add(ResultEntry)
					End If
					ResultEntry.HasUnverifiedDomains = True
				End If
			Next
		End If

		Return Result
	End Function

	Public Class PrerequisiteCheckResultEntry

		Public ReadOnly Property RemarkGroup As RemarkGroup

		Public Property HasMissingEndpoints As Boolean

		Public Sub New(remarkGroup As RemarkGroup)
			Me.RemarkGroup = remarkGroup
		End Sub

	End Class

	Public Class MobilePrerequisiteCheckResultEntry

		Public ReadOnly Property RemarkGroup As MobileRemarkGroup

		Public Property HasMissingEndpoints As Boolean
		Public Property HasOnlyWebEndpoints As Boolean
		Public Property HasMissingRegistrationOptions As Boolean
		Public Property HasUnverifiedDomains As Boolean

		Public Sub New(remarkGroup As MobileRemarkGroup)
			Me.RemarkGroup = remarkGroup
		End Sub

	End Class

	Public Class PrerequisiteCheckResult
		Public ReadOnly ProblematicRemarkGroups As New List(Of PrerequisiteCheckResultEntry)
		Public ReadOnly ProblematicMobileRemarkGroups As New List(Of MobilePrerequisiteCheckResultEntry)

		Public ReadOnly Property IsEmpty As Boolean
			Get
				Return Not ProblematicRemarkGroups.Any AndAlso Not ProblematicMobileRemarkGroups.Any
			End Get
		End Property
	End Class

End Class
