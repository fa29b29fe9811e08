' Captures a DataGridView column's position, visibility, width and sort state into a serializable
' object and writes them back later through two separate calls. Width is kept as a percentage of
' the available width when the grid fills its columns, and in pixels otherwise, so a fill layout
' adapts to a grid of another size.
Imports System.Windows.Forms

<Serializable()>
Public Class ColumnSettings
  Private Const ValueColumnPostfix As String = "Value"

  Public Property Name As String
  Public Property Width As Double
  Public Property IsWidthInPercentage As Boolean = True
  Public Property Order As Integer
  Public Property Sort As SortOrder
  Public Property Visible As Boolean

  Public Shared Function CreateByColumn(ByVal column As DataGridViewColumn, ByVal availableWidth As Integer) As ColumnSettings
    Dim cs As New ColumnSettings With {.Name = column.Name, .Order = column.DisplayIndex, .Visible = column.Visible}
    If column.Visible AndAlso column.Resizable = DataGridViewTriState.True Then
      If column.DataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill Then
        cs.Width = CalculatePercentage(column.Width, availableWidth)
        cs.IsWidthInPercentage = True
      Else
        cs.Width = column.Width
        cs.IsWidthInPercentage = False
      End If
    Else
      ' Hidden and non-resizable columns store 0, and RestoreColumnSize never reads the stored
      ' width for them.
      cs.Width = 0
    End If
    If column.SortMode = DataGridViewColumnSortMode.Programmatic Then
      ' With programmatic sorting the column counts as sorted when the grid is sorted by a column
      ' whose name starts with this one's and ends with Value (Size sorted through SizeValue), or
      ' when its header already shows a glyph; the grid's order wins over the glyph.
      cs.Sort = If((column.DataGridView.SortedColumn Is Nothing OrElse Not (column.DataGridView.SortedColumn.Name.StartsWith(column.Name) AndAlso column.DataGridView.SortedColumn.Name.EndsWith(ValueColumnPostfix))) AndAlso column.HeaderCell.SortGlyphDirection = SortOrder.None, SortOrder.None, If(column.DataGridView.SortOrder = SortOrder.None, column.HeaderCell.SortGlyphDirection, column.DataGridView.SortOrder))
    Else
      ' Otherwise the column must be the grid's sorted column itself, and a column such as
      ' SizeValue records None when a Size column exists, leaving the sort with that column.
      cs.Sort = If(Not column.DataGridView.SortedColumn Is column OrElse (column.DataGridView.SortedColumn.Name.EndsWith(ValueColumnPostfix) AndAlso column.DataGridView.Columns.Contains(column.DataGridView.SortedColumn.Name.Substring(0, column.DataGridView.SortedColumn.Name.Length - ValueColumnPostfix.Length))), SortOrder.None, If(column.DataGridView.SortOrder = SortOrder.None, column.HeaderCell.SortGlyphDirection, column.DataGridView.SortOrder))
    End If
    Return cs
  End Function

  Public Sub RestoreColumnSettings(ByVal column As DataGridViewColumn)
    ' Exceptions are swallowed, so steps applied before a failing one stay in place.
    Try
      column.DisplayIndex = Order
      column.Visible = Visible
      If Not Sort = SortOrder.None Then
        column.DataGridView.Sort(column, Sort.ToListSortDirection())
      End If
    Catch ex As Exception
    End Try
  End Sub
  Public Sub RestoreColumnSize(ByVal column As DataGridViewColumn, ByVal availableWidth As Integer)
    Try
      If Not column.Visible Then
        column.Width = 0
        Return
      End If

      If column.Resizable = DataGridViewTriState.True Then
        If IsWidthInPercentage Then
          column.Width = CalculateWidth(Width, availableWidth)
        Else
          column.Width = CInt(Width)
        End If
      End If
    Catch ex As Exception
    End Try
  End Sub

  Private Shared Function CalculatePercentage(ByVal columnWidth As Integer, ByVal availableWidth As Integer) As Double
    ' Example: 150 px of 600 available gives 25; the operands divide as Double, so an available
    ' width of zero gives infinity or NaN, not an exception.
    Return 100 * columnWidth / availableWidth
  End Function
  Private Shared Function CalculateWidth(ByVal columnWidthInPercentage As Double, ByVal availableWidth As Integer) As Integer
    ' Example: 25 percent of 800 gives 200; CInt rounds halves to even.
    Return CInt(availableWidth * columnWidthInPercentage / 100)
  End Function
End Class
