' Holds a remark group's removed remarks under the name RemovedRemarks, refilled from the provider
' by LoadRemarks and written back by Store in one transaction.
Imports PRIRADEX.Utils.Collections

Public Class RemovedRemarks
	Inherits RemarksCollection

	Friend Sub New(providerType As Data.Provider.ProviderType)
		MyBase.New(providerType, "RemovedRemarks")
	End Sub

	Friend Sub New(provider As Data.IDataProvider)
		MyBase.New(provider, "RemovedRemarks")
	End Sub

	Friend Overrides Sub LoadRemarks(remarkGroup As RemarkGroup)
		Clear()

		Dim removedRemarks As List(Of Remark) = Provider.GetRemovedRemarks(remarkGroup)
		For Each removedRemark As Remark In removedRemarks
			Add(removedRemark.Id, removedRemark, ObjectSource.Loaded)
		Next

		' Reset so that freshly loaded items are not treated as changes.
		MarkAsNotModified()
	End Sub

	Public Overrides Sub Store()
		Provider.BeginTransaction()

		Try
			For Each removedRemark As Remark In RemovedItems
				removedRemark.RemoveRemovedRemark(Provider)
			Next
			For Each removedRemark As Remark In ModifiedItems
				removedRemark.EditRemovedRemark(Provider)
			Next
			For Each removedRemark As Remark In AddedItems
				removedRemark.AddRemovedRemark(Provider)
			Next

			Provider.CommitTransaction()
		Catch
			' A failed step rolls back everything and rethrows, skipping MarkAsStored.
			Provider.RollbackTransaction()
			Throw
		End Try

		MarkAsStored()
	End Sub
End Class
