' Holds the removed remarks of a mobile remark group under the collection name RemovedRemarks.
' LoadRemarks refills it from the provider, and Store writes removals, edits and additions in one
' transaction.
Imports PRIRADEX.Utils.Collections

Public Class RemovedMobileRemarks
	Inherits MobileRemarksCollection

	Friend Sub New(providerType As Data.Provider.ProviderType)
		MyBase.New(providerType, "RemovedRemarks")
	End Sub

	Friend Sub New(provider As Data.IDataProvider)
		MyBase.New(provider, "RemovedRemarks")
	End Sub

	Friend Overrides Sub LoadRemarks(remarkGroup As MobileRemarkGroup)
		Clear()

		Dim removedRemarks As List(Of MobileRemark) = Provider.GetRemovedMobileRemarks(remarkGroup)
		For Each removedRemark As MobileRemark In removedRemarks
			Add(removedRemark.Id, removedRemark, ObjectSource.Loaded)
		Next

		' Reset after loading so that the loaded items do not count as pending changes.
		MarkAsNotModified()
	End Sub

	Public Overrides Sub Store()
		Provider.BeginTransaction()

		Try
			For Each removedRemark As MobileRemark In RemovedItems
				removedRemark.RemoveRemovedRemark(Provider)
			Next
			For Each removedRemark As MobileRemark In ModifiedItems
				removedRemark.EditRemovedRemark(Provider)
			Next
			For Each removedRemark As MobileRemark In AddedItems
				removedRemark.AddRemovedRemark(Provider)
			Next

			Provider.CommitTransaction()
		Catch
			' Any failure rolls back and rethrows, so MarkAsStored runs only after a commit.
			Provider.RollbackTransaction()
			Throw
		End Try

		MarkAsStored()
	End Sub

	Public Overloads Sub Add(remark As MobileRemark)
		MyBase.Add(remark)
	End Sub
End Class
