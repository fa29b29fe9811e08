Option Explicit On
Option Strict On

Imports PRIRADEX.Utils.Collections
Imports PRIRADEX.aws.Admin.Core.Data

Public Class StandaloneRemarks
   Inherits PersistentDictionary(Of Guid, StandaloneRemark)
   Implements IStorable

   Private ReadOnly _provider As IDataProvider
   Private Shared ReadOnly SyncObject As New Object
   Private Shared _remarks As StandaloneRemarks
   Private _lastUpdate As String

   ''' <summary>
   ''' Gets the list of static remarks
   ''' </summary>
   Public Shared ReadOnly Property List() As StandaloneRemarks
      Get
         ' The lock makes sure only one thread creates and loads the shared instance. Later
         ' calls return it without refreshing it.
         SyncLock SyncObject
            If _remarks Is Nothing Then
               _remarks = New StandaloneRemarks
               _remarks.Refresh()
            End If
         End SyncLock
         Return _remarks
      End Get
   End Property

   ''' <summary>
   ''' Gets an identifier of the last update of the remark
   ''' </summary>
   Public Property LastUpdate As String
      Get
         Return Me._lastUpdate
      End Get
      Friend Set(value As String)
         Me._lastUpdate = value
      End Set
   End Property

   ''' <summary>
   ''' Constructor for the static remarks collection
   ''' </summary>
   Friend Sub New()
      MyBase.New("StaticRemarks")
      _provider = Data.Provider.GetCurrentProvider()
   End Sub

   ''' <summary>
   ''' Returns the list of static remarks that are referencing the application
   ''' </summary>
   ''' <param name="application">The applications for which the static remars are returned</param>
   ''' <returns>The list of static remarks that are referencing the application</returns>
   Public Function GetRemarksReferencingTo(application As Application) As List(Of StandaloneRemark)
      Dim retVal As New List(Of StandaloneRemark)

      ' Searches the shared List instance, not this collection.
      For Each remark In List.Values.Where(Function(r) r.Applications.ContainsKey(application.ID))
         retVal.Add(remark)
      Next

      Return retVal
   End Function

   ''' <summary>
   ''' Returns the list of static remarks that are referencing the application group
   ''' </summary>
   ''' <param name="applicationGroup">The application group for which the static remars are returned</param>
   ''' <returns>The list of static remarks that are referencing the application group</returns>
   Public Function GetRemarksReferencingTo(applicationGroup As ApplicationGroup) As List(Of StandaloneRemark)
      Dim retVal As New List(Of StandaloneRemark)

      For Each remark In List.Values.Where(Function(r) r.ApplicationGroups.ContainsKey(applicationGroup.ID))
         retVal.Add(remark)
      Next

      Return retVal
   End Function

   ''' <summary>
   ''' Load static remarks
   ''' </summary>
   Private Sub LoadRemarks()
      ' Cleared first, so remarks deleted in the database do not survive a reload.
      MyBase.Clear()

      For Each remark In _provider.GetStandaloneRemarks
         MyBase.Add(remark.Id, remark, ObjectSource.Loaded)
      Next

      ' Marks the loaded remarks as not modified, so they are not pending changes for the next
      ' Store.
      MarkAsNotModified()
   End Sub

   Public Overloads Sub Store() Implements IStorable.Store
      _provider.BeginTransaction()

      Try
         For Each remark In MyBase.RemovedItems
            remark.Remove(_provider)
         Next

         For Each remark In MyBase.ModifiedItems
            remark.Edit(_provider)
         Next

         For Each remark In MyBase.AddedItems
            remark.Add(_provider)
         Next

         _provider.CommitTransaction()
      Catch
         _provider.RollbackTransaction()
         Throw
      End Try

      ' Marked as stored only after the commit, so a failed store leaves the pending changes in
      ' place.
      MarkAsStored()
   End Sub

   ''' <summary>
   ''' Refresh the cache of static remarks, if necessary
   ''' </summary>
   Public Overloads Sub Refresh()
      Dim lastUpdate = _provider.GetStandaloneRemarksLastUpdate
      ' Reloads only when the provider's last-update token differs from the stored one. If the
      ' provider returns Nothing on the first call, nothing is loaded, because both tokens are
      ' Nothing.
      If Not String.Equals(Me._lastUpdate, lastUpdate) Then
         LoadRemarks()
         ' The token is stored only after the load succeeds, so a failed load is retried on the
         ' next Refresh.
         Me._lastUpdate = lastUpdate
      End If
   End Sub

   ''' <summary>
   ''' Process static remarks that fulfill the filter, applying the provided action
   ''' </summary>
   ''' <param name="filter">The popedicate to filter the remarks</param>
   ''' <param name="action">The action to be applied on each remark that fullfills the filter</param>
   Friend Sub ProcessRemarks(filter As Func(Of StandaloneRemark, Boolean), action As Action(Of StandaloneRemark))
      ' Filters the shared List instance rather than this collection.
      For Each remark In List.Values.Where(filter)
         action.Invoke(remark)
      Next
   End Sub
End Class
