' Keeps domain registrations keyed by ID and fills them from JSON responses.
' DomainRegistrationJsonParser builds loaded DomainRegistration objects and takes each one's
' status from the array it appears in. AddOrUpdate then merges a freshly parsed list into an
' existing collection, updating, adding and removing entries by ID.
Imports PRIRADEX.Utils.Persistency
Imports PRIRADEX.Utils.Collections
Imports Newtonsoft.Json.Linq

Public Class DomainRegistrationCollection
    Inherits PersistentDictionary(Of Guid, DomainRegistration)

    Sub New()
        MyBase.New("DomainRegistrationCollection")
    End Sub

    ''' <summary>
    ''' Keys each registration by its own ID.
    ''' </summary>
    Overloads Sub Add(value As DomainRegistration)
        MyBase.Add(value.ID, value)
    End Sub

    Overloads Sub AddRange(iEnumerable As IEnumerable(Of DomainRegistration))
        For Each domainRegistration As DomainRegistration In iEnumerable
            Me.Add(domainRegistration)
        Next
    End Sub

    ''' <summary>
    ''' Matching entries are updated in place through UpdateValues so existing references see the
    ''' new values. The collection is marked modified only when Equals finds a difference, and IDs
    ''' missing from options are removed after the loop.
    ''' </summary>
    Public Sub AddOrUpdate(options As List(Of DomainRegistration))
        Dim toDelete As New List(Of Guid)(Me.Keys)
        For Each domainRegistration In options
            If Me.ContainsKey(domainRegistration.ID) Then
                toDelete.Remove(domainRegistration.ID)

                Dim loadedValue As DomainRegistration = MyBase.Item(domainRegistration.ID)

                If Not Object.Equals(loadedValue, domainRegistration) Then
                    loadedValue.UpdateValues(domainRegistration)
                    MarkAsModified()
                End If
            Else
                Me.Add(domainRegistration)
            End If
        Next


        For Each [option] In toDelete
            Me.Remove([option])
        Next
    End Sub
End Class

Friend Class DomainRegistrationJsonParser

    ''' <summary>
    ''' Expects an object holding PendingRegistrations and CompletedRegistrations arrays. Pending
    ''' entries are added first, and each status comes from the array rather than from the entry
    ''' itself.
    ''' </summary>
    Friend Shared Function ParseDomainRegistrations(jsonString As String) As DomainRegistrationCollection
        Dim result As New DomainRegistrationCollection
        Dim root As JObject = JObject.Parse(jsonString)

        Dim pendingDomains As JArray = root.GetValue(Of JArray)("PendingRegistrations", Nothing)
        For Each pendingDomainRegistrationToken As JObject In pendingDomains
            result.Add(ParseDomainRegistration(pendingDomainRegistrationToken, DomainRegistration.RegistrationStatus.Pending))
        Next

        Dim verifiedDomains As JArray = root.GetValue(Of JArray)("CompletedRegistrations", Nothing)
        For Each verifiedDomainRegistrationToken As JObject In verifiedDomains
            result.Add(ParseDomainRegistration(verifiedDomainRegistrationToken, DomainRegistration.RegistrationStatus.Verified))
        Next

        Return result
    End Function

    ''' <summary>
    ''' Reads just the Id from the response; New Guid throws when it is not valid GUID text.
    ''' </summary>
    Friend Shared Function ParseVerifiedDomainRegistrationId(jsonString As String) As Guid
        Dim root As JObject = JObject.Parse(jsonString)
        Return New Guid(root.GetValue(Of String)("Id", Nothing))
    End Function

    Private Shared Function ParseDomainRegistration(domainRegistrationToken As JObject, status As DomainRegistration.RegistrationStatus) As DomainRegistration
        Dim domainRegistrationId As String = domainRegistrationToken.GetValue(Of String)("Id", Nothing)
        ' A blank Id gets a fresh random GUID, which differs on every parse. Such entries never
        ' match an existing key in AddOrUpdate, so they are added anew while the earlier ones are
        ' removed.
        Dim id As Guid = If(String.IsNullOrWhiteSpace(domainRegistrationId), Guid.NewGuid(), New Guid(domainRegistrationId))
        Dim domain As String = domainRegistrationToken.GetValue(Of String)("Domain", Nothing)
        Dim region As String = domainRegistrationToken.GetValue(Of String)("Region", Nothing)
        ' The Owner field becomes VerificationUser.
        Dim owner As String = domainRegistrationToken.GetValue(Of String)("Owner", Nothing)
        Dim deviceRegistrationsCount As Integer = domainRegistrationToken.GetValue(Of Integer)("DeviceRegistrationsCount", 0)

        Return New DomainRegistration(id, domain, region, owner, status, deviceRegistrationsCount)
    End Function

End Class
