''' <summary>
''' Records which list view column is sorted and in which direction, built in one call through
''' Create.
''' </summary>
Public Class ListViewSortingSettings
  Public Property SortColumnIndex As Integer
  Public Property SortOrder As System.Windows.Forms.SortOrder

  Public Shared Function Create(ByVal sortColumnIndex As Integer, ByVal sortOrder As System.Windows.Forms.SortOrder) As ListViewSortingSettings
    Return New ListViewSortingSettings With { _
      .SortColumnIndex = sortColumnIndex, _
      .SortOrder = sortOrder
      }
  End Function
End Class
