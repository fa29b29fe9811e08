Option Explicit On
Option Strict On
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils.Collections

Public Class Remarks
   Inherits RemarksCollection

   Public Event PublicationRequired()

   ''' <summary>
   ''' Constructor for the Remarks collection
   ''' </summary>
   ''' <param name="providerType">The type of the data provider</param>
   Friend Sub New(ByVal providerType As Data.Provider.ProviderType)
      MyBase.New(providerType, "Remarks")
   End Sub

   ''' <summary>
   ''' Constructor for the Remarks collection
   ''' </summary>
   ''' <param name="provider">The data provider</param>
   Friend Sub New(ByVal provider As Data.IDataProvider)
      MyBase.New(provider, "Remarks")
   End Sub

   ''' <summary>
   ''' Load remarks for specific Remark Group
   ''' </summary>
   ''' <param name="remarkGroup">Remark Group for loading remarks</param>
   ''' <remarks>This implementation assures only one moment of synchronization for Remarks Collection</remarks>
   Friend Overrides Sub LoadRemarks(ByVal remarkGroup As RemarkGroup)
      MyBase.Clear()
      For Each v In MyBase.Provider.GetRemarks(remarkGroup)
         MyBase.Add(v.Id, v, ObjectSource.Loaded)
      Next
      ' Called once after all items are added, so the freshly loaded items do not count as
      ' pending changes.
      MarkAsStored()
   End Sub

   ''' <summary>
   ''' Returns list of remarks that are valid for publication
   ''' </summary>
   ''' <param name="offsetInDays">Offset which remarks starting from that are removed as invalid for publication respecting default value of minumum offset</param>
   ''' <returns>List of Remarks that are valid for publication</returns>
   Public Function ValidForPublication(ByVal offsetInDays As Integer) As List(Of Remark)
      Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)
      Dim offsetMinutes = CInt(New TimeSpan(offsetInDays, 0, 0, 0).TotalMinutes)
      ' The offset never drops below 1560 minutes. For example, 0 days gives 0 minutes and 1
      ' day gives 1440 minutes, so both use 1560, while 2 days gives 2880 minutes and is used
      ' as is.
      Dim effectiveOffsetMinutes = If(offsetMinutes > 1560, offsetMinutes, 1560)
      ' The limit lies in the past, and a remark stays in the result only while its
      ' ExpirationTime is later than this limit.
      Dim publicationLimit = DateTime.Now.AddMinutes(effectiveOffsetMinutes * -1)
      Return Values.Where(Function(c) IsRemarkValidForPublication(c, publicationLimit, currentLicence.ExpiryDate)).ToList()
   End Function

   ''' <summary>
   ''' Returns valid for publication remarks per application group
   ''' </summary>
   ''' <param name="endpoints">Endpoints with application groups for which Remarks valid for publication are requested</param>
   ''' <returns>Dictionary where Key is Application Group ID and Value is list of Remarks valid for publication for that group </returns>
   ''' <remarks>Licence expiry is considered (remarks active after Licence expiry date are excluded)</remarks>
   Public Function ValidForPublicationPerEndpoint(ByVal endpoints As EndpointCollection) As Dictionary(Of Guid, List(Of Remark))
      Dim currentLicence = Security.Licence.GetLicence(Security.Licence.ProductType.DesktopClients)
      Dim remarksPerEndpoint As New Dictionary(Of Guid, List(Of Remark))
      ' One timestamp is taken for all endpoints, so every endpoint is measured against the
      ' same moment.
      Dim publicationTime = DateTime.Now
      For Each endpoint In endpoints
         Dim offsetMinutes = CInt(New TimeSpan(endpoint.Value.ExpiredRemarkPublicationOffset, 0, 0, 0).TotalMinutes)
         Dim effectiveOffsetMinutes = If(offsetMinutes > 1560, offsetMinutes, 1560)
         Dim publicationLimit = publicationTime.AddMinutes(effectiveOffsetMinutes * -1)
         ' Every endpoint gets an entry, even when its list stays empty. A duplicate endpoint
         ' ID makes Dictionary.Add throw.
         remarksPerEndpoint.Add(endpoint.Value.ID, New List(Of Remark))
         For Each remark In Values
            If IsRemarkValidForPublication(remark, publicationLimit, currentLicence.ExpiryDate) Then
               remarksPerEndpoint(endpoint.Value.ID).Add(remark)
            End If
         Next
      Next
      Return remarksPerEndpoint
   End Function

   Private Function IsRemarkValidForPublication(ByVal remark As Remark, ByVal publicationLimit As Date, ByVal licenceExpiryDate As Date) As Boolean
      ' A remark qualifies only if all three hold: it expires after the limit, it is enabled or
      ' its status is neither Unmodified nor New, and its CurrentEndTime is not later than the
      ' licence expiry date.
      Return publicationLimit < remark.ExpirationTime AndAlso
             (remark.Enabled OrElse (remark.Status <> RemarkStatus.Unmodified AndAlso remark.Status <> RemarkStatus.New)) AndAlso
             remark.CurrentEndTime <= licenceExpiryDate
   End Function

   ''' <summary>
   ''' Returns if DTM contains remarks that will be published in additional period (not targeted demo/production periods)
   ''' </summary>
   ''' <returns>True if DTM contains remarks that will be published in additional period (not targeted demo/production periods), False otherwise</returns>
   Public Function ContainsOutOfDemoPeriodeRemarks() As Boolean
      Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)
      ' True as soon as any remark ends after the licence expiry date. False for an empty
      ' collection.
      Return Values.Any(Function(c) c.CurrentEndTime > currentLicence.ExpiryDate)
   End Function

   Public Overrides Sub Store()
      Dim publicationRequired = False
      ' Removals, edits and additions run in one transaction, in that order. Any exception
      ' rolls all of them back and is rethrown.
      MyBase.Provider.BeginTransaction()
      Try
         For Each i In MyBase.RemovedItems
            ' Removed items are asked with True and modified or added items with False, so any
            ' single one of them can require publication.
            If i.ImpactsPublication(True) Then
               publicationRequired = True
            End If
            i.Remove(MyBase.Provider)
         Next
         For Each i In MyBase.ModifiedItems
            'removing and adding changes enabled status
            If i.ImpactsPublication(False) Then
               publicationRequired = True
            End If
            i.Edit(MyBase.Provider)
         Next
         For Each i In MyBase.AddedItems
            If i.ImpactsPublication(False) Then
               publicationRequired = True
            End If
            i.Add(MyBase.Provider)
         Next
         ' The event is raised before the commit, so handlers run while the transaction is
         ' still open, and an exception thrown by a handler rolls back the whole store.
         If publicationRequired Then
            RaiseEvent PublicationRequired()
         End If

         MyBase.Provider.CommitTransaction()
         MarkAsStored()
      Catch ex As Exception
         MyBase.Provider.RollbackTransaction()
         Throw
      End Try
   End Sub

End Class
