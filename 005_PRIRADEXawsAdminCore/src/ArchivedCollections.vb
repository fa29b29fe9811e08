Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Data.Provider

''' <summary>
''' Collection of archived remarks in the rgroup
''' </summary>
Public Class ArchivedMobileRemarks
    Inherits MobileRemarksCollection

#Region "Constructors"
    Friend Sub New(ByVal providerType As ProviderType)
        ' Both archive collections pass the same "ArchivedRemarks" name to the base collection.
        MyBase.New(providerType, "ArchivedRemarks")
    End Sub

    Friend Sub New(ByVal provider As IDataProvider)
        MyBase.New(provider, "ArchivedRemarks")
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Loads the latest data from the data source.
    ''' </summary>
    Friend Overrides Sub LoadRemarks(ByVal remarkGroup As MobileRemarkGroup)
        ' Clearing first drops remarks that no longer exist in the data source.
        MyBase.Clear()
        Dim remarkSource As List(Of MobileRemark) = MyBase.Provider.GetArchivedMobileRemarks(remarkGroup)
        For Each remark As MobileRemark In remarkSource
            ' Items are tagged as coming from the data source, and MarkAsNotModified below keeps
            ' them from being counted as added. Otherwise Store would write them back again.
            MyBase.Add(remark.Id, remark, PRIRADEX.Utils.Collections.ObjectSource.Loaded)
        Next
        MyBase.MarkAsNotModified()
    End Sub

    ''' <summary>
    ''' Stores the changes in the collection to the data source.
    ''' </summary>
    Public Overrides Sub [Store]()
        ' All removals, edits and additions run in one transaction. Any failure rolls everything
        ' back and rethrows.
        MyBase.Provider.BeginTransaction()

        Try
            ' Removals run first, then edits, then additions.
            For Each remarkToRemove As MobileRemark In MyBase.RemovedItems
                remarkToRemove.RemoveArchivedRemark(MyBase.Provider)
            Next

            For Each remarkToModify As MobileRemark In MyBase.ModifiedItems
                remarkToModify.EditArchivedRemark(MyBase.Provider)
            Next

            For Each remarkToAdd As MobileRemark In MyBase.AddedItems
                remarkToAdd.AddArchivedRemark(MyBase.Provider)
            Next

            MyBase.Provider.CommitTransaction()
        Catch
            MyBase.Provider.RollbackTransaction()
            Throw
        End Try

        ' Reached only after a commit, so a failed store keeps the change tracking and can be
        ' retried.
        MyBase.MarkAsStored()
    End Sub

    ''' <summary>
    ''' Adds an object to the collection.
    ''' </summary>
    ''' <param name="remark">The remark object.</param>
    Public Overloads Sub [Add](ByVal remark As MobileRemark)
        MyBase.Add(remark)
    End Sub
#End Region
End Class

''' <summary>
''' Collection of archived remarks in the rgroup
''' </summary>
Public Class ArchivedRemarks
    Inherits RemarksCollection

#Region "Constructors"
    Friend Sub New(ByVal providerType As ProviderType)
        MyBase.New(providerType, "ArchivedRemarks")
    End Sub

    ''' <summary>
    ''' Creates a new object.
    ''' </summary>
    ''' <param name="provider">An existing data provider instance to be used.</param>
    Friend Sub New(ByVal provider As IDataProvider)
        MyBase.New(provider, "ArchivedRemarks")
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Loads the latest data from the data source.
    ''' </summary>
    Friend Overrides Sub LoadRemarks(ByVal remarkGroup As RemarkGroup)
        MyBase.Clear()
        Dim remarkSource As List(Of Remark) = MyBase.Provider.GetArchivedRemarks(remarkGroup)
        For Each remark As Remark In remarkSource
            MyBase.Add(remark.Id, remark, PRIRADEX.Utils.Collections.ObjectSource.Loaded)
        Next
        MyBase.MarkAsNotModified()
    End Sub

    ''' <summary>
    ''' Stores the changes in the collection to the data source.
    ''' </summary>
    Public Overrides Sub [Store]()
        ' As in ArchivedMobileRemarks, one transaction covers all changes. Tracking is reset only
        ' after the commit succeeds.
        MyBase.Provider.BeginTransaction()

        Try
            ' Remove items.
            For Each remarkToRemove As Remark In MyBase.RemovedItems
                remarkToRemove.RemoveArchivedRemark(MyBase.Provider)
            Next

            ' Update modified items.
            For Each remarkToModify As Remark In MyBase.ModifiedItems
                remarkToModify.EditArchivedRemark(MyBase.Provider)
            Next

            ' Add new items.
            For Each remarkToAdd As Remark In MyBase.AddedItems
                remarkToAdd.AddArchivedRemark(MyBase.Provider)
            Next

            MyBase.Provider.CommitTransaction()
        Catch
            MyBase.Provider.RollbackTransaction()

            Throw
        End Try

        MyBase.MarkAsStored()
    End Sub

#End Region
End Class
