Imports System.Xml.Linq
Imports System.Xml.XPath
Imports FluentFTP
Imports PRIRADEX.aws.Admin.Core.Services
Imports PRIRADEX.aws.Admin.Core.Security

Public Class XmlTransformationHelper
	''' <summary>
	''' These caches are Shared across all instances. They are filled on first lookup and never
	''' cleared, so service data fetched once is reused until the process ends. Domains is also
	''' shared between UpdateDomainRegistrationId and the registration option lookup.
	''' </summary>
	Private Shared ReadOnly Domains As New Dictionary(Of Guid, DomainRegistrationCollection)
	Private Shared ReadOnly Codes As New Dictionary(Of Guid, CodeRegistrationCollection)

	Private Shared ReadOnly CategoryRemarkGroupCache As New Dictionary(Of Guid, Guid)
	Private Shared ReadOnly RemarkGroupCategoriesCache As New Dictionary(Of Guid, String)
	Private Shared ReadOnly RegistrationOptionRemarkGroupCache As New Dictionary(Of Guid, Guid)

	''' <summary>
	''' Replaces "\n" with "❴⏎❵" in XML files, to avoid breaking the VB compilation.
	''' We only replace "\n" when publishing Papyrus to the server (see file "PapyrusXmlFileEndpoint.vb")
	''' </summary>
	''' <param name="stringValue">The string to be modified.</param>
	Public Function FixLineBreaks(ByVal stringValue As String) As String
		' VB strings have no escape sequences, so "\n" is the two characters backslash and n,
		' not a newline. A Nothing input throws.
		Return stringValue.Replace("\n", Constants.LineBreakIndicator)
	End Function

	''' <summary>
	''' Fixes the registration option id for domain registrations.
	''' </summary>
	''' <param name="registrationOptionId">Initial(wrong) registration option id</param>
	''' <param name="registrationOptionType">The Type of the RegistrationOption (Code/Domain)</param>
	''' <param name="registrationOptionCaption">The Caption of the current Domain RegistrationOption.</param>
	''' <param name="remarkGroupIdString">The id of the remark group the active RegistrationOption belongs to.</param>
	''' <param name="permissionToken">The Permission Token to be used fetching the RegistrationOptions for the supplied remarkgroup id</param>
	Public Function UpdateDomainRegistrationId(ByVal registrationOptionId As String, ByVal registrationOptionType As String, ByVal registrationOptionCaption As String, ByVal remarkGroupIdString As String, ByVal permissionToken As String) As String
		' The check ignores case. Every other type is returned unchanged, before the remark
		' group id is parsed.
		If Not String.Equals(registrationOptionType, "Domain", StringComparison.InvariantCultureIgnoreCase) Then
			Return registrationOptionId
		End If

		Dim remarkGroupId As Guid = Guid.Parse(remarkGroupIdString)
		If Not Domains.ContainsKey(remarkGroupId) Then
			'' Fetch the domain registrations upon first request..
			Dim remarkGroupDomainRegistrations As DomainRegistrationCollection = MobileService.Instance.LoadDomains(New Guid(SensitiveDataSecurity.Decrypt(permissionToken)), remarkGroupId)
			Domains.Add(remarkGroupId, remarkGroupDomainRegistrations)
		End If

		' If nothing matches, FirstOrDefault gives a default pair whose Value is Nothing,
		' hence the check below. When several share a name, the first one wins.
		Dim foundRegistration = Domains(remarkGroupId).FirstOrDefault(Function(pair) pair.Value.DomainName = registrationOptionCaption)
		If (foundRegistration.Value IsNot Nothing) Then
			Return foundRegistration.Value.ID.ToString()
		End If

		Return registrationOptionId
	End Function

	''' <summary>
	''' Gets the Categories for which new remark groups should be created, based on the RemarkGroup IDs defined for the categories.
	''' </summary>
	''' <param name="categoryItems">List of categories</param>
	''' <returns>Filtered list of Categories.</returns>
	Public Function FixCategories(ByVal categoryItems As XPathNodeIterator, ByVal availableMobileRemarkGroups As XPathNodeIterator) As XPathNodeIterator
		' Nothing, not an empty iterator, is returned when either input is empty.
		If ((categoryItems.Count = 0) OrElse (availableMobileRemarkGroups.Count = 0)) Then
			Return Nothing
		End If

		Dim mobileRemarkGroups As New List(Of XElement)
		While availableMobileRemarkGroups.MoveNext()
			' Each node is re-parsed into a detached XElement, so setting attributes below
			' never touches the source document.
			Dim remarkGroupElement As XElement = XElement.Parse(availableMobileRemarkGroups.Current.OuterXml)
			mobileRemarkGroups.Add(remarkGroupElement)
		End While

		Dim res As New XDocument(New XElement("Categories"))
		While categoryItems.MoveNext()
			Dim categoryElement As XElement = XElement.Parse(categoryItems.Current.OuterXml)

			Dim remarkGroupIdString As String = categoryElement.@remarkGroupId
			Dim remarkGroupId As Guid = Guid.Empty

			'' Check if the Category has a RemarkGroupId property defined.. 
			If [Guid].TryParse(remarkGroupIdString, remarkGroupId) AndAlso remarkGroupId <> Guid.Empty Then
				res.Root.Add(categoryElement)
			Else
				'' .. if it doesn't, then we need to find it.

				'' First fetch the category ID.
				Dim categoryId As Guid = Guid.Parse(categoryElement.@id)

				'' Based on the ID, find the remark group ID:
				remarkGroupId = FindRemarkGroupIdForCategory(categoryId, mobileRemarkGroups)

				' Categories with no matching group are left out of the result.
				If remarkGroupId <> Guid.Empty Then
					categoryElement.@remarkGroupId = remarkGroupId.ToString()
					res.Root.Add(categoryElement)
				End If
			End If
		End While

		' Selects the children of the new root, so the caller gets the category elements and
		' not the wrapper.
		Return res.CreateNavigator().Select(String.Format("//{0}/*", "Categories"))
	End Function

	Private Function FindRemarkGroupIdForCategory(ByVal categoryId As Guid, ByVal availableMobileRemarkGroups As List(Of XElement)) As Guid
		' Only hits are cached. A category found in no group is searched again on every call,
		' though the hierarchies themselves come from cache.
		If CategoryRemarkGroupCache.ContainsKey(categoryId) Then
			Return CategoryRemarkGroupCache(categoryId)
		End If

		'' Now go through the remark groups and find which remark group containes the category, by parsing the XML from DecisionFlow endpoint:
		For Each remarkGroupElement As XElement In availableMobileRemarkGroups
			Dim remarkGroupId As Guid = Guid.Parse(remarkGroupElement.@id)

			'' Fetch available categorization hierarchy for remark group
			If Not RemarkGroupCategoriesCache.ContainsKey(remarkGroupId) Then
				' Each remark group carries its own encrypted permission token.
				Dim permissionToken As Guid = New Guid(SensitiveDataSecurity.Decrypt(remarkGroupElement.@permissionToken))
				Dim categorizationHierarchy As String = MobileService.Instance.LoadRawCategorizationHierarchy(permissionToken, remarkGroupId)
				RemarkGroupCategoriesCache.Add(remarkGroupId, categorizationHierarchy)
			End If

			Dim categoryHierarchy As String = RemarkGroupCategoriesCache(remarkGroupId)
			' Wrapping the encoded id in quotes makes the raw-text search match a whole quoted
			' token rather than part of a longer one.
			Dim categoryIdToCheck As String = String.Format("""{0}""", Base64Url.Encode(categoryId))

			'' Check if the category is in the categorization hierarchy
			If categoryHierarchy.IndexOf(categoryIdToCheck, StringComparison.InvariantCultureIgnoreCase) >= 0 Then
				' The first group in list order that contains the category wins.
				CategoryRemarkGroupCache.Add(categoryId, remarkGroupId)
				Return remarkGroupId
			End If
		Next

		Return Guid.Empty
	End Function

	''' <summary>
	''' Same shape as FixCategories, but the lookup depends on the option type.
	''' </summary>
	Public Function FixRegistrationOptions(ByVal registrationOptionItems As XPathNodeIterator, ByVal availableMobileRemarkGroups As XPathNodeIterator) As XPathNodeIterator
		If ((registrationOptionItems.Count = 0) OrElse (availableMobileRemarkGroups.Count = 0)) Then
			Return Nothing
		End If

		Dim mobileRemarkGroups As New List(Of XElement)
		While availableMobileRemarkGroups.MoveNext()
			Dim remarkGroupElement As XElement = XElement.Parse(availableMobileRemarkGroups.Current.OuterXml)
			mobileRemarkGroups.Add(remarkGroupElement)
		End While

		Dim res As New XDocument(New XElement("RegistrationOptions"))
		While registrationOptionItems.MoveNext()
			Dim registrationOptionElement As XElement = XElement.Parse(registrationOptionItems.Current.OuterXml)

			Dim remarkGroupIdString As String = registrationOptionElement.@remarkGroupId
			Dim remarkGroupId As Guid = Guid.Empty

			'' Check if registration option has RemarkGroupId defined.. 
			If [Guid].TryParse(remarkGroupIdString, remarkGroupId) AndAlso remarkGroupId <> Guid.Empty Then
				res.Root.Add(registrationOptionElement)
			Else
				'' .. if not, then we need to find it.
				'' First fetch the registration option ID.
				Dim registrationOptionId As Guid = Guid.Parse(registrationOptionElement.@id)
				' Enum.Parse throws on a missing or unknown type name.
				Dim registrationOptionType = DirectCast([Enum].Parse(GetType(RegistrationOptionType), registrationOptionElement.@type), RegistrationOptionType)

				'' Based on the ID, find the remark group ID:
				remarkGroupId = FindRemarkGroupIdForRegistrationOption(registrationOptionId, registrationOptionType, mobileRemarkGroups)

				If remarkGroupId <> Guid.Empty Then
					registrationOptionElement.@remarkGroupId = remarkGroupId.ToString()
					res.Root.Add(registrationOptionElement)
				End If
			End If
		End While

		Return res.CreateNavigator().Select(String.Format("//{0}/*", "RegistrationOptions"))
	End Function

	Private Function FindRemarkGroupIdForRegistrationOption(ByVal registrationOptionId As Guid, ByVal registrationOptionType As RegistrationOptionType, ByVal availableMobileRemarkGroups As List(Of XElement)) As Guid
		If RegistrationOptionRemarkGroupCache.ContainsKey(registrationOptionId) Then
			Return RegistrationOptionRemarkGroupCache(registrationOptionId)
		End If

		For Each remarkGroupElement As XElement In availableMobileRemarkGroups
			Dim remarkGroupId As Guid = Guid.Parse(remarkGroupElement.@id)
			' Types other than Domain and Code match no case, so they end with Guid.Empty and
			' are dropped by the caller.
			Select Case registrationOptionType
				Case RegistrationOptionType.Domain
					If Not Domains.ContainsKey(remarkGroupId) Then
						Dim permissionToken As Guid = New Guid(SensitiveDataSecurity.Decrypt(remarkGroupElement.@permissionToken))
						Dim remarkGroupDomainRegistrations As DomainRegistrationCollection = MobileService.Instance.LoadDomains(permissionToken, remarkGroupId)
						Domains.Add(remarkGroupId, remarkGroupDomainRegistrations)
					End If

					' Matched by id here, whereas UpdateDomainRegistrationId matches by
					' caption.
					If Domains(remarkGroupId).ContainsKey(registrationOptionId) Then
						RegistrationOptionRemarkGroupCache.Add(registrationOptionId, remarkGroupId)
						Return remarkGroupId
					End If
				Case RegistrationOptionType.Code
					If Not Codes.ContainsKey(remarkGroupId) Then
						Dim permissionToken As Guid = New Guid(SensitiveDataSecurity.Decrypt(remarkGroupElement.@permissionToken))
						Dim remarkGroupCodeRegistrations As CodeRegistrationCollection = MobileService.Instance.LoadCodes(permissionToken, remarkGroupId)
						Codes.Add(remarkGroupId, remarkGroupCodeRegistrations)
					End If

					If Codes(remarkGroupId).ContainsKey(registrationOptionId) Then
						RegistrationOptionRemarkGroupCache.Add(registrationOptionId, remarkGroupId)
						Return remarkGroupId
					End If
			End Select
		Next

		Return Guid.Empty
	End Function

	''' <summary>
	''' Takes the FullUrl and transforms it into a valid service url for the Count Relation to use when calculating the Remark Count Total.
	''' Example: .../archiveserver/a_server.app/api/RemarkGroup/f408401c-d98a-425b-b9df-b0270c5f0bec
	''' Output: .../archiveserver/a_server.app/api
	''' </summary>
	Public Function UpdateCountServiceUrl(ByVal inputUrl As String) As String
		Dim apiPathElementIndex As Integer = inputUrl.IndexOf("/api", StringComparison.InvariantCultureIgnoreCase)
		Dim apiPathElementLastIndex As Integer = apiPathElementIndex + "/api".Length
		' Uses the first "/api" in any case. An index of 0 or -1 leaves the input unchanged.
		' Everything after "/api" is cut, even inside a segment: ".../apiv2/x" gives
		' ".../api".
		If ((apiPathElementIndex > 0) AndAlso (apiPathElementLastIndex <= inputUrl.Length)) Then
			Return inputUrl.Substring(0, apiPathElementLastIndex)
		Else
			Return inputUrl
		End If
	End Function

	''' <summary>
	''' Returns the latest publishingDate in "s" format (yyyy-MM-ddTHH:mm:ss, no zone), or empty
	''' when no endpoint qualifies. The iterator is left at its end.
	''' </summary>
	Public Function UpdateRemarkLastPublicationDate(ByVal remarkStatusString As String, ByVal includeRemarkInWebOutput As String, ByVal exportEndpoints As XPathNodeIterator) As String
		Dim remarkStatus = DirectCast([Enum].Parse(GetType(RemarkStatus), remarkStatusString), RemarkStatus)
		If remarkStatus = RemarkStatus.[New] Then
			Return String.Empty
		End If
		If remarkStatus = RemarkStatus.Modified Then
			'' LastPublicationDate is not used for modified/changed remarks, instead the FragmentModificationDate
			''using Date.MinValue makes sure that the mobile app treats the modified remark as changed/modified:
			Return Date.MinValue.ToString("s")
		End If
		Dim lastPublicationDate As Date? = Nothing
		Do While exportEndpoints.MoveNext()
			Dim exportEndpointElement As XElement = XElement.Parse(exportEndpoints.Current.OuterXml)
			Dim publicationDateString As String = exportEndpointElement.@publishingDate

			'' Check if we should add it to the export path element.
			'' Two checks. 
			'' 1. Check that the publicationDateString is not null.
			'' 2. Either, the "includeRemarkInWebOutput" flag is true, or the export path is not for web output.
			If Not String.IsNullOrWhiteSpace(publicationDateString) Then
				' An endpoint counts as non-web only when it has no outputFormat/web element.
				' An empty web element still counts as web. Boolean.Parse throws on anything
				' but True/False, but it is only reached when an endpoint has a date.
				If (Boolean.Parse(includeRemarkInWebOutput) OrElse (exportEndpointElement.<outputFormat>.<web>.Value Is Nothing)) Then
					' Date.Parse follows the current culture.
					Dim currentPublicationDate As Date = Date.Parse(publicationDateString)
					If (Not lastPublicationDate.HasValue OrElse (currentPublicationDate > lastPublicationDate)) Then
						lastPublicationDate = currentPublicationDate
					End If
				End If
			End If
		Loop
		Return (If(lastPublicationDate.HasValue, lastPublicationDate.Value.ToString("s"), String.Empty))
	End Function

	Public Function UpdateFragmentCreationDate(ByVal remarkStatusString As String, ByVal includeRemarkInWebOutput As String, ByVal exportEndpoints As XPathNodeIterator) As String
		Dim remarkStatus = DirectCast([Enum].Parse(GetType(RemarkStatus), remarkStatusString), RemarkStatus)

		If remarkStatus = RemarkStatus.[New] Then
			' New uses the current time. Modified uses one day earlier, which keeps its
			' creation date before the modification date of now.
			Return Date.Now.ToString("s")
		ElseIf remarkStatus = RemarkStatus.Modified Then
			Dim res = Date.Now
			res = res.AddDays(-1)

			Return res.ToString("s")
		End If

		Dim lastPublicationDate = UpdateRemarkLastPublicationDate(remarkStatusString, includeRemarkInWebOutput, exportEndpoints)

		If String.IsNullOrWhiteSpace(lastPublicationDate) Then
			Return Date.Now.ToString("s")
		End If

		Dim res2 = Date.Parse(lastPublicationDate)
		' One minute before the last publication, e.g. 10:30:00 gives 10:29:00.
		res2 = res2.AddMinutes(-1)

		Return res2.ToString("s")
	End Function

	Public Function UpdateFragmentModificationDate(ByVal remarkStatusString As String, ByVal includeRemarkInWebOutput As String, ByVal exportEndpoints As XPathNodeIterator) As String
		Dim remarkStatus = DirectCast([Enum].Parse(GetType(RemarkStatus), remarkStatusString), RemarkStatus)
		Select Case remarkStatus
			Case RemarkStatus.[New],
				RemarkStatus.Unmodified,
				RemarkStatus.Published
				' The iterator is passed on and consumed. Other statuses (Modified and the
				' rest) use the current time.
				Return UpdateFragmentCreationDate(remarkStatusString, includeRemarkInWebOutput, exportEndpoints)
			Case Else
				''All other remark statuses (modified, archived, deleted, etc) will use current date.
				Return Date.Now.ToString("s")
		End Select
	End Function

	''' <summary>
	''' Returns the given creation date unchanged for these statuses, so both fields hold the
	''' same value without calling Date.Now a second time.
	''' </summary>
	Public Function UpdateFragmentModificationDate(ByVal remarkStatusString As String, ByVal fragmentCreationDate As String) As String
		Dim remarkStatus = DirectCast([Enum].Parse(GetType(RemarkStatus), remarkStatusString), RemarkStatus)
		Select Case remarkStatus
			Case RemarkStatus.[New],
				RemarkStatus.Unmodified,
				RemarkStatus.Published
				Return fragmentCreationDate
			Case Else
				''All other remark statuses (modified, archived, deleted, etc) will use current date.
				Return Date.Now.ToString("s")
		End Select
	End Function

	Public Function UpdateEncryptionOption(ByVal encryptDataString As String, ByVal remarkGroup As XPathNodeIterator) As String
		Dim encryptData As Boolean = False
		' Anything that is not a parsable true, including empty or Nothing, means no
		' encryption.
		If Not Boolean.TryParse(encryptDataString, encryptData) OrElse Not encryptData Then 'Will be false for both no remarkgroups, and for remarkgroups that are not set not "EncryptData"
			Return EncryptionOption.None.ToString()
		End If

		'Encrypted has been checked, next find out if the remark group supports mobile or not:
		remarkGroup.MoveNext()
		Dim remarkGroupElement As XElement = XElement.Parse(remarkGroup.Current.OuterXml)
		If remarkGroupElement.Name.LocalName.Contains("mobile") Then
			Return EncryptionOption.Encrypt.ToString()
		Else
			Return EncryptionOption.Obfuscate.ToString()
		End If
	End Function

	Public Function UpdateFtpEncryptionMode(ByVal useSslString As String) As String
		Dim useSsl As Boolean = False
		' Boolean.TryParse ignores case and surrounding spaces. Anything else gives None, and
		' Implicit is never returned.
		If Not Boolean.TryParse(useSslString, useSsl) OrElse Not useSsl Then
			Return FtpEncryptionMode.None.ToString()
		End If
		Return FtpEncryptionMode.Explicit.ToString()
	End Function
End Class
