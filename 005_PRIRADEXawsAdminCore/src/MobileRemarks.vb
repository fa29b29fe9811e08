''' <summary>
''' Holds the mobile remarks of one remark group and decides which of them may be published.
''' LoadRemarks replaces the contents from the provider. Store then writes the tracked removals,
''' modifications and additions in one transaction. Both publication checks share one rule: a
''' remark's expiration must lie after a cutoff in the past, it must be enabled or have a status
''' other than Unmodified or New, and it must end no later than the mobile client licence expiry.
''' </summary>
Public Class MobileRemarks
    Inherits MobileRemarksCollection

#Region "(public) Event(s)"

    ''' <summary>
    ''' Store raises this when any removed, modified or added remark reports that it affects
    ''' publication. Handlers run while the transaction is still open.
    ''' </summary>
    Public Event PublicationRequired()

#End Region

#Region "(friend) Constructor(s)"

    Friend Sub New(ByVal providerType As Data.Provider.ProviderType)
        MyBase.New(providerType, "MobileRemarks")
    End Sub

    Friend Sub New(ByVal provider As Data.IDataProvider)
        MyBase.New(provider, "MobileRemarks")
    End Sub

#End Region

#Region "(public) Method(s)"

    Friend Overrides Sub LoadRemarks(ByVal remarkGroup As MobileRemarkGroup)
        ' The existing entries are dropped first, so after a reload the collection holds only what
        ' the provider returns for this group.
        Clear()
        Dim remarks As List(Of MobileRemark) = Provider.GetMobileRemarks(remarkGroup)
        For Each remark As MobileRemark In remarks
            Add(remark.Id, remark, Utils.Collections.ObjectSource.Loaded)
        Next

        MyBase.MarkAsStored()
    End Sub

    Public Function ValidForPublication(ByVal offsetInDays As Integer) As List(Of MobileRemark)
        Dim mobileLicence As Security.Licence = Security.Licence.GetLicence(Security.Licence.ProductType.MobileClients)
        Dim offsetInMinutes As Integer = CInt(New TimeSpan(offsetInDays, 0, 0, 0).TotalMinutes)
        ' The cutoff never reaches back fewer than 1560 minutes. For example, offsetInDays 1 gives
        ' 1440 minutes, so 1560 is used instead; offsetInDays 3 gives 4320, which is used as it
        ' is.
        Dim offset As Integer = If(offsetInMinutes > 1560, offsetInMinutes, 1560)
        Dim timeLimit As DateTime = DateTime.Now().AddMinutes(offset * -1)

        Dim validRemarks As List(Of MobileRemark) = Values.Where(Function(c) IsRemarkValidForPublication(c, timeLimit, mobileLicence.ExpiryDate)).ToList()
        Return validRemarks
    End Function

    Public Function ValidForPublicationPerEndpoint(ByVal endpoints As EndpointCollection) As Dictionary(Of Guid, List(Of MobileRemark))
        Dim mobileLicence As Security.Licence = Security.Licence.GetLicence(Security.Licence.ProductType.MobileClients)
        Dim validRemarksPerEndpoints As Dictionary(Of Guid, List(Of MobileRemark)) = New Dictionary(Of Guid, List(Of MobileRemark))

        ' All endpoints share one reading of the clock, so their cutoffs are measured from the
        ' same instant.
        Dim dtNow As DateTime = DateTime.Now()
        For Each endpoint As KeyValuePair(Of Guid, Endpoints.PublishEndpoint) In endpoints
            ' Each endpoint gets its own cutoff from its offset in days, with the same 1560-minute
            ' floor as ValidForPublication.
            Dim endpointTimeSpan = New TimeSpan(endpoint.Value.ExpiredRemarkPublicationOffset, 0, 0, 0)
            Dim endpointOffsetInMinutes As Integer = CInt(endpointTimeSpan.TotalMinutes)
            Dim endpointOffset As Integer = If(endpointOffsetInMinutes > 1560, endpointOffsetInMinutes, 1560)
            Dim endpointTimeLimit As DateTime = dtNow.AddMinutes(endpointOffset * -1)

            ' Every endpoint gets a list even when no remark qualifies. A second endpoint with the
            ' same ID makes Dictionary.Add throw.
            validRemarksPerEndpoints.Add(endpoint.Value.ID, New List(Of MobileRemark))
            For Each remark As MobileRemark In Values
                If (IsRemarkValidForPublication(remark, endpointTimeLimit, mobileLicence.ExpiryDate)) Then
                    validRemarksPerEndpoints(endpoint.Value.ID).Add(remark)
                End If
            Next
        Next

        Return validRemarksPerEndpoints
    End Function

    Private Function IsRemarkValidForPublication(remark As MobileRemark, publicationLimit As DateTime, licenceExpiryDate As DateTime) As Boolean
        ' All three conditions must hold. For example, a remark that expires after the cutoff and
        ' is enabled is still rejected if it ends after the licence expiry date.
        If publicationLimit < remark.ExpirationTime Then
            If (remark.Enabled = True OrElse (remark.Status <> RemarkStatus.Unmodified AndAlso remark.Status <> RemarkStatus.New)) Then
                Return remark.CurrentEndTime <= licenceExpiryDate
            End If
        End If

        Return False
    End Function

    Public Function ContainsOutOfDemoPeriodeRemarks() As Boolean
        Dim mobileLicence As Security.Licence = Security.Licence.GetLicence(Security.Licence.ProductType.MobileClients)
        Dim outOfDemoRemarks As IEnumerable(Of MobileRemark)
        ' Returns True as soon as one remark ends after the licence expiry date. Those same
        ' remarks fail the last check in IsRemarkValidForPublication.
        outOfDemoRemarks = Values.Where(Function(c) c.CurrentEndTime > mobileLicence.ExpiryDate)
        Return outOfDemoRemarks.Any()
    End Function

    Public Overrides Sub Store()
        Dim publicationRequired = False
        Provider.BeginTransaction()

        Try
            ' Removals are written first, then modifications, then additions. ImpactsPublication
            ' receives True only for removed remarks.
            For Each remark As MobileRemark In RemovedItems
                If remark.ImpactsPublication(True) Then
                    publicationRequired = True
                End If
                remark.Remove(Provider)
            Next
            For Each remark As MobileRemark In ModifiedItems
                If remark.ImpactsPublication(False) Then
                    publicationRequired = True
                End If
                remark.Edit(Provider)
            Next
            For Each remark As MobileRemark In AddedItems
                If remark.ImpactsPublication(False) Then
                    publicationRequired = True
                End If
                remark.Add(Provider)
            Next
            ' The event happens before commit, so an exception from it also rolls back the
            ' database writes. The original exception is rethrown.
            If publicationRequired Then
                RaiseEvent PublicationRequired()
            End If

            Provider.CommitTransaction()
            ' This is reached only after a successful commit. On any failure, the Catch block
            ' rolls back and rethrows without marking the collection stored.
            MyBase.MarkAsStored()
        Catch
            Provider.RollbackTransaction()
            Throw
        End Try
    End Sub

#End Region

End Class
