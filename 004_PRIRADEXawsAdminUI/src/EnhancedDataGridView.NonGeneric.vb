' Extends the WinForms DataGridView with a lookup from Guid to row, with sorting that can group
' rows by one column, and with a light gradient look for selected cells when visual styles are on.
' AddRow, RemoveRow and ClearRows keep the grid rows, an ordered list of ids and a dictionary from
' id to row in step, so rows should go through them rather than through Rows directly. Sorting
' flows through the overridden Sort, ToggleSortEx and GroupByColumnRowSorter, with the header sort
' glyphs serving as the stored sort state that RestoreGridSort reads back. Mouse and key overrides
' adjust selection and raise request events that the hosting form handles.
Imports System.ComponentModel
Imports PRIRADEX.aws.Admin.Core

Public Class EnhancedDataGridView
    Inherits DataGridView

    ''' <summary>
    ''' Converting row indexes (or in future cases other indexes)
    ''' to unique row identifier, because it's more durable than indexes.
    ''' </summary>
    ''' <remarks></remarks>
    Private _rowIdentifierMapper As New Dictionary(Of Guid, DataGridViewRow)
    ''' <summary>
    ''' Cell-relative position of a left press that was withheld from the base because several rows
    ''' were selected. Point's Nothing is (0,0) and means no press is pending.
    ''' </summary>
    Private _mousePosOnMouseDown As Point

    ''' <summary>
    ''' Decided once in the constructor and read by OnCellPainting to pick the custom selection
    ''' painting.
    ''' </summary>
    Private _themeMode As Boolean = False
    Public ReadOnly Property ThemeMode() As Boolean
        Get
            Return _themeMode
        End Get
    End Property

    ''' <summary>
    ''' We have to set the default border style to 'DataGridViewHeaderBorderStyle.Raised' or 'DataGridViewHeaderBorderStyle.Sunken',
    ''' otherwise our custom borders will not be rendered. This would also happen for themed operating systems, where .NET internally
    ''' handles this, when the border style is not set to 'DataGridViewHeaderBorderStyle.None'.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shadows Property ColumnHeadersBorderStyle() As DataGridViewHeaderBorderStyle
        Get
            ' The setter below discards every assigned value, so the header border style chosen in
            ' the constructor stays in effect.
            Return MyBase.ColumnHeadersBorderStyle
        End Get
        Set(value As DataGridViewHeaderBorderStyle)

        End Set
    End Property

    Public Sub New()
        ' Windows NT with major version 6 or higher and visual styles enabled turns on theme mode;
        ' any other platform gets raised header borders.
        If (Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major >= 6 AndAlso System.Windows.Forms.Application.RenderWithVisualStyles) Then
            _themeMode = True
            MyBase.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        Else
            MyBase.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
        End If
        SetDoubleBuffering()
    End Sub

    Public Function ContainsRowIdentifier(id As Guid) As Boolean
        Return _rowIdentifierMapper.ContainsKey(id)
    End Function

    ''' <summary>
    ''' The id goes into both the list and the dictionary before the row joins the grid. A duplicate
    ''' id makes Dictionary.Add throw.
    ''' </summary>
    Public Sub AddRow(id As Guid, row As DataGridViewRow)
        _rowIdentifier.Add(id)
        _rowIdentifierMapper.Add(id, row)
        Me.Rows.Add(row)
    End Sub

    Public Function GetRow(id As Guid) As DataGridViewRow
        ' Throws KeyNotFoundException for an id that was never added or was already removed.
        Return _rowIdentifierMapper.Item(id)
    End Function

    Public Function GetRowIdentifier(row As DataGridViewRow) As Guid
        ' Linear scan matching by reference; First throws if the row was not added through AddRow.
        Return (From i In _rowIdentifierMapper Where i.Value Is row).First.Key
    End Function

    Public Sub RemoveRow(id As Guid)
        ' Raised before anything is removed, so handlers still see the row in the grid and the id
        ' still resolves.
        RaiseEvent RowRemoving(Me, _rowIdentifierMapper.Item(id))
        Me.Rows.Remove(_rowIdentifierMapper.Item(id))
        _rowIdentifier.Remove(id)
        _rowIdentifierMapper.Remove(id)
    End Sub

    Public Sub RemoveRow(row As DataGridViewRow)
        Dim id As Guid = (From i In _rowIdentifierMapper Where i.Value Is row Select i.Key).First
        RemoveRow(id)
    End Sub

    Public Sub ClearRows()
        Me.Rows.Clear()
        _rowIdentifier.Clear()
        _rowIdentifierMapper.Clear()
    End Sub

    Private _rowIdentifier As New List(Of Guid)
    ''' <summary>
    ''' Returns the live internal list, so changes a caller makes here alter the same ids that
    ''' AddRow and RemoveRow maintain.
    ''' </summary>
    Public ReadOnly Property RowIdentifier As List(Of Guid)
        Get
            Return _rowIdentifier
        End Get
    End Property


    Public Sub ToggleSortEx(dataGridViewColumn As DataGridViewColumn, Optional direction As ListSortDirection? = Nothing)
        For Each column As DataGridViewColumn In Me.Columns
            ' Only one sortable column keeps a glyph. GetProgrammaticSortedColumn relies
            ' on this to find the sorted column again.
            If column.SortMode <> DataGridViewColumnSortMode.NotSortable AndAlso Not column Is dataGridViewColumn Then
                column.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Next

        ' With no group column, only programmatic columns are sorted here. Automatic columns are
        ' left to the base grid.
        If _groupByColumn Is Nothing Then
            If dataGridViewColumn.SortMode = DataGridViewColumnSortMode.Programmatic Then
                ' The sort runs on a companion column named after the clicked one plus "Value",
                ' for example "Size" sorts by "SizeValue"; the clicked column only shows the
                ' glyph.
                Dim column As DataGridViewColumn = Me.Columns.Item(dataGridViewColumn.Name & "Value")
                If direction.HasValue Then
                    ' A given direction goes straight to MyBase.Sort, because calling the
                    ' overridden Sort would come back into ToggleSortEx.
                    MyBase.Sort(column, direction.Value)
                ElseIf SortOrder = SortOrder.Ascending Then
                    Sort(column, ListSortDirection.Descending)
                Else
                    Sort(column, ListSortDirection.Ascending)
                End If
                ' Set after sorting, since the Sort call can clear the glyphs of programmatic
                ' columns.
                dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder
            End If
        Else
            Dim column As DataGridViewColumn = Nothing
            ' With grouping, the clicked column itself is the sort key when it has no "Value"
            ' companion.
            If dataGridViewColumn.SortMode = DataGridViewColumnSortMode.Programmatic AndAlso Me.Columns.Contains(dataGridViewColumn.Name & "Value") Then
                column = Me.Columns.Item(dataGridViewColumn.Name & "Value")
            Else
                column = dataGridViewColumn
            End If

            If direction.HasValue Then
                If (direction = ListSortDirection.Ascending) = True Then
                    dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
                Else
                    dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
                End If
            Else
                ' Toggles from the column's own glyph, because a comparer sort leaves the grid's
                ' SortOrder at None.
                If dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending Then
                    direction = ListSortDirection.Descending
                    dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
                Else
                    direction = ListSortDirection.Ascending
                    dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
                End If
            End If
            ' The comparer sort keeps rows of the same group together and orders them by the
            ' chosen column within each group.
            Sort(New GroupByColumnRowSorter(column, _groupByColumn, direction.Value))
        End If
    End Sub

    Public Overrides Sub Sort(dataGridViewColumn As DataGridViewColumn, direction As ListSortDirection)
        ' A Nothing column is ignored without sorting or error.
        If dataGridViewColumn Is Nothing Then Exit Sub

        ' Programmatic columns and any sort while a group column is set are routed to ToggleSortEx
        ' with the fixed direction.
        If dataGridViewColumn.SortMode = DataGridViewColumnSortMode.Programmatic OrElse _groupByColumn IsNot Nothing Then
            ToggleSortEx(dataGridViewColumn, direction)
        Else
            ' A plain base sort clears the glyphs of programmatic columns, so only one column
            ' appears sorted.
            For Each column As DataGridViewColumn In Me.Columns
                If column.SortMode = DataGridViewColumnSortMode.Programmatic Then
                    column.HeaderCell.SortGlyphDirection = SortOrder.None
                End If
            Next
            MyBase.Sort(dataGridViewColumn, direction)
        End If
    End Sub

    Public Sub RestoreGridSort()
        ' The base grid knows its sorted column only after a base sort. A comparer sort leaves it
        ' Nothing, so the glyph search below is the fallback.
        Dim column As DataGridViewColumn = Me.SortedColumn
        If column Is Nothing Then
            column = GetProgrammaticSortedColumn()
        End If
        If column IsNot Nothing Then
            Dim order = Me.SortOrder
            If order = SortOrder.None Then
                ' After a comparer sort the grid reports None, so the glyph on the found column
                ' supplies the direction.
                order = column.HeaderCell.SortGlyphDirection
            End If

            If order = SortOrder.Ascending Then
                Sort(column, System.ComponentModel.ListSortDirection.Ascending)
            Else
                Sort(column, System.ComponentModel.ListSortDirection.Descending)
            End If
        ElseIf _groupByColumn IsNot Nothing Then
            ' With no sorted column at all, the group column is sorted ascending so that rows
            ' still come together by group.
            Sort(_groupByColumn, ListSortDirection.Ascending)
        End If
    End Sub

    Public Sub RestoreColumnSettings(ByVal columnSettings As IEnumerable(Of ColumnSettings))
        For Each columnSetting In columnSettings
            If Me.Columns.Contains(columnSetting.Name) Then
                Dim column As DataGridViewColumn = Me.Columns.Item(columnSetting.Name)
                columnSetting.RestoreColumnSettings(column)
            End If
        Next

        ' The width is measured between the two passes, so it reflects whatever the first pass
        ' changed on visible non-resizable columns.
        Dim availableWidth As Integer = GetAvailableWidthWithoutFixedColumns()

        For Each columnSetting In columnSettings
            If Me.Columns.Contains(columnSetting.Name) Then
                Dim column As DataGridViewColumn = Me.Columns.Item(columnSetting.Name)
                columnSetting.RestoreColumnSize(column, availableWidth)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The caller's list is cleared and refilled in place with one entry per column, in column
    ''' order.
    ''' </summary>
    Public Sub TransferColumnSettings(ByRef settingsList As List(Of ColumnSettings))
        settingsList.Clear()
        Dim availableWidth As Integer = GetAvailableWidthWithoutFixedColumns()

        For Each column As DataGridViewColumn In Me.Columns
            settingsList.Add(ColumnSettings.CreateByColumn(column, availableWidth))
        Next
    End Sub

    ''' <summary>
    ''' Shadows rather than Overrides: only visible rows get selected, and a call through a base
    ''' DataGridView reference still runs the base SelectAll.
    ''' </summary>
    Public Shadows Sub SelectAll()
        For Each row As DataGridViewRow In Me.Rows
            If row.Visible Then
                row.Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Request events let the host decide what a right click, Enter or double click, Delete, or row
    ''' removal means.
    ''' </summary>
    Public Event ContextMenuRequest(ByVal sender As Object, ByVal e As MouseEventArgs)
    Public Event ItemSelectionRequest(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs)
    Public Event ItemDeletionRequest(ByVal sender As Object, ByVal e As EventArgs)
    Public Event RowRemoving(ByVal sender As Object, ByVal row As DataGridViewRow)

    Private _groupByColumn As DataGridViewColumn
    Public Property GroupByColumn As DataGridViewColumn
        Get
            Return _groupByColumn
        End Get
        Set(value As DataGridViewColumn)
            ' Setting the group column does not re-sort; RestoreGridSort or the next header click
            ' applies it.
            _groupByColumn = value
        End Set
    End Property


    Private Class GroupByColumnRowSorter
        Implements System.Collections.IComparer

        Private _columnToSort As DataGridViewColumn
        Private _groupByColumn As DataGridViewColumn
        Private _direction As ListSortDirection
        Public Sub New(columnToSort As DataGridViewColumn, groupByColumn As DataGridViewColumn, direction As ListSortDirection)
            _columnToSort = columnToSort
            _groupByColumn = groupByColumn
            _direction = direction
        End Sub


        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim xRow As DataGridViewRow = CType(x, DataGridViewRow), yRow As DataGridViewRow = CType(y, DataGridViewRow)

            ' Group values are compared as strings, always ascending. For example, Descending on
            ' rows (B,1), (A,2) and (A,1) gives A/2, A/1, B/1.
            Dim xGroupby As String = CType(xRow.Cells.Item(_groupByColumn.Index).Value, String)
            Dim yGroupBy As String = CType(yRow.Cells.Item(_groupByColumn.Index).Value, String)

            ' String.Compare(String, String) is culture-sensitive and ranks Nothing before any
            ' string. Numbers held as text compare textually, so "10" sorts before "9".
            Dim groupByComparingResult As Integer = String.Compare(xGroupby, yGroupBy)

            If groupByComparingResult = 0 Then

                Dim xValue As String = CType(xRow.Cells.Item(_columnToSort.Index).Value, String)
                Dim yValue As String = CType(yRow.Cells.Item(_columnToSort.Index).Value, String)

                ' Only the key within a group is reversed; the group order stays ascending.
                If _direction = ListSortDirection.Descending Then
                    Return -1 * String.Compare(xValue, yValue)
                End If

                Return String.Compare(xValue, yValue)
            End If

            Return groupByComparingResult
        End Function

    End Class

    Public Event HeaderContextMenuRequest(sender As Object, e As System.Windows.Forms.MouseEventArgs)

    Private Sub SetDoubleBuffering()
        ' Double buffering is skipped in remote desktop sessions.
        If Not SystemInformation.TerminalServerSession Then
            Me.DoubleBuffered = True
        End If
    End Sub

    Private Function GetAvailableWidthWithoutFixedColumns() As Integer
        ' Example: Width 500 with visible non-resizable columns of 40 and 60 yields 400. Hidden or
        ' resizable columns are not subtracted, and the result can fall below zero.
        Dim availableWidth As Integer = Me.Width
        For Each column As DataGridViewColumn In Me.Columns
            If column.Visible AndAlso column.Resizable = DataGridViewTriState.False Then
                availableWidth -= column.Width
            End If
        Next
        Return availableWidth
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
        If Not DesignMode Then
            ' Theme mode uses ControlText because its selection background is a light gradient;
            ' otherwise the system highlight text color is kept.
            If _themeMode = True Then
                Me.DefaultCellStyle.SelectionForeColor = Color.FromKnownColor(KnownColor.ControlText)
            Else
                Me.DefaultCellStyle.SelectionForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End If
        End If

        If _themeMode = True Then
            ' Only selected data cells get custom painting; header cells (RowIndex -1) and
            ' unselected cells fall through to the base.
            If e.RowIndex > -1 AndAlso (e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected Then
                Dim rect As Rectangle = New Rectangle(e.CellBounds.Location.X, e.CellBounds.Location.Y, e.CellBounds.Size.Width, e.CellBounds.Size.Height)
                ' A blue gradient marks selection while the grid has focus and a grey one without
                ' focus; OnGotFocus and OnLostFocus repaint selected rows so the switch shows.
                If Me.Focused Then
                    Using borderPen As Pen = New Pen(Color.FromArgb(154, 223, 254))
                        Using backBrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(rect, Color.FromArgb(242, 249, 254), Color.FromArgb(214, 240, 253), Drawing2D.LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(backBrush, rect)
                            e.Graphics.DrawLine(borderPen, rect.X, rect.Y, rect.X + rect.Width, rect.Y)
                            ' The bottom line sits at Height - 1 so that it falls inside the cell
                            ' bounds.
                            e.Graphics.DrawLine(borderPen, rect.X, rect.Y + rect.Height - 1, rect.X + rect.Width, rect.Y + rect.Height - 1)
                        End Using
                    End Using
                Else
                    Using borderPen As Pen = New Pen(Color.FromArgb(212, 212, 212))
                        Using backBrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(rect, Color.FromArgb(247, 247, 247), Color.FromArgb(237, 237, 237), Drawing2D.LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(backBrush, rect)
                            e.Graphics.DrawLine(borderPen, rect.X, rect.Y, rect.X + rect.Width, rect.Y)
                            e.Graphics.DrawLine(borderPen, rect.X, rect.Y + rect.Height - 1, rect.X + rect.Width, rect.Y + rect.Height - 1)
                        End Using
                    End Using
                End If
                ' Content is painted over the custom background, and Handled stops the default
                ' painting from covering it.
                e.PaintContent(e.CellBounds)
                e.Handled = True
            Else
                MyBase.OnCellPainting(e)
            End If
        Else
            MyBase.OnCellPainting(e)
        End If
    End Sub

    Protected Overrides Sub OnCellMouseDown(e As DataGridViewCellMouseEventArgs)
        If e.RowIndex > -1 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            ' shiftPressed is true for Ctrl without Alt and controlPressed for Shift; either one
            ' passes the press to the base as a normal extend or toggle selection.
            Dim shiftPressed As Boolean = (Control.ModifierKeys And Keys.Control) = Keys.Control AndAlso (Control.ModifierKeys And Keys.Alt) = 0
            Dim controlPressed As Boolean = (Control.ModifierKeys And Keys.Shift) = Keys.Shift

            ' With several rows selected and no modifier, the base press is held back so the
            ' selection survives the press.
            If Me.SelectedRows.Count <= 1 OrElse shiftPressed OrElse controlPressed Then
                MyBase.OnCellMouseDown(e)
            Else
                _mousePosOnMouseDown = e.Location
            End If
        Else
            MyBase.OnCellMouseDown(e)
        End If
    End Sub

    Protected Overrides Sub OnCellMouseUp(e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        ' A release at the same cell-relative spot as the held-back press reduces the selection to
        ' that row and replays the base mouse-down. A release elsewhere keeps the multi-selection.
        If e.RowIndex > -1 AndAlso e.Button = Windows.Forms.MouseButtons.Left AndAlso _mousePosOnMouseDown <> Nothing AndAlso _mousePosOnMouseDown = e.Location Then
            Me.ClearSelection()
            Me.Rows(e.RowIndex).Selected = True
            _mousePosOnMouseDown = Nothing
            MyBase.OnCellMouseDown(e)
        End If
        MyBase.OnCellMouseUp(e)
    End Sub

    Private Function GetProgrammaticSortedColumn() As DataGridViewColumn
        For Each column As DataGridViewColumn In Me.Columns
            ' Returns the first sortable column with a glyph; ToggleSortEx keeps at most one
            ' sortable glyph, so this finds the column it sorted.
            If column.SortMode <> DataGridViewColumnSortMode.NotSortable AndAlso column.HeaderCell.SortGlyphDirection <> SortOrder.None Then
                Return column
            End If
        Next
        Return Nothing
    End Function

    Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)

        Dim hti As DataGridView.HitTestInfo = Me.HitTest(e.X, e.Y)

        ' Select Case True runs only the first matching case.
        Select Case True
            ' A non-right press that hits no row and no column header clears the selection.
            Case hti.RowIndex < 0 AndAlso hti.Type <> DataGridViewHitTestType.ColumnHeader AndAlso e.Button <> System.Windows.Forms.MouseButtons.Right
                Me.ClearSelection()

            Case hti.Type <> DataGridViewHitTestType.ColumnHeader AndAlso e.Button = Windows.Forms.MouseButtons.Right
                If hti.RowIndex > -1 Then
                    ' Right-clicking an already selected row keeps a multi-selection for the
                    ' context menu; an unselected row becomes the only selection.
                    If Not Me.Rows(hti.RowIndex).Selected Then
                        ClearSelection()
                        Me.Rows(hti.RowIndex).Selected = True
                    End If
                Else
                    ClearSelection()
                End If
                RaiseEvent ContextMenuRequest(Me, e)

            Case hti.Type = DataGridViewHitTestType.ColumnHeader AndAlso e.Button = Windows.Forms.MouseButtons.Right
                RaiseEvent HeaderContextMenuRequest(Me, e)

        End Select
        ' The base handler runs after every case, including after the context menu events.
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        If (e.KeyCode = Keys.Enter) Then
            ' Enter requests an item only when exactly one row is selected, but it is marked
            ' handled either way.
            If Me.SelectedRows.Count = 1 Then
                RaiseEvent ItemSelectionRequest(Me, New DataGridViewRowEventArgs(SelectedRows(0)))
            End If
            e.Handled = True
        ElseIf e.Control AndAlso e.KeyCode = Keys.A Then
            Me.SelectAll()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Delete Then
            RaiseEvent ItemDeletionRequest(Me, EventArgs.Empty)
        ElseIf e.Control AndAlso e.KeyCode = Keys.C Then
            Dim copyArg As New ItemCopyRequestEventArgs
            RaiseEvent ItemCopyRequest(Me, copyArg)
            ' A handler that sets CancelDefaultAction skips the base key handling, so the grid's
            ' own copy does not run.
            If copyArg.CancelDefaultAction Then Exit Sub
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Public Class ItemCopyRequestEventArgs
        Inherits EventArgs

        Private _CancelDefaultAction As Boolean = False
        Public Property CancelDefaultAction As Boolean
            Get
                Return _CancelDefaultAction
            End Get
            Set(value As Boolean)
                _CancelDefaultAction = value
            End Set
        End Property
    End Class
    Public Event ItemCopyRequest(sender As Object, e As ItemCopyRequestEventArgs)


    Public Function GetFirstSelectedRow() As DataGridViewRow

        If Me.SelectedRows.Count = 0 Then
            Return Nothing
        End If

        ' Returns the entry at the last index of SelectedRows, not at index 0, and Nothing when
        ' nothing is selected.
        Return Me.SelectedRows.Item(Me.SelectedRows.Count - 1)
    End Function

    Protected Overrides Sub OnCellMouseDoubleClick(e As DataGridViewCellMouseEventArgs)
        MyBase.OnCellMouseDoubleClick(e)
        ' The base runs first; header double clicks and multi-selections raise no request.
        If e.RowIndex > -1 AndAlso Me.SelectedRows.Count = 1 Then
            RaiseEvent ItemSelectionRequest(Me, New DataGridViewRowEventArgs(SelectedRows(0)))
        End If
    End Sub

    Protected Overrides Sub OnBorderStyleChanged(e As EventArgs)
        MyBase.OnBorderStyleChanged(e)
        ' Repaints the whole control after a border change so the custom border drawing stays
        ' current.
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)

        For Each selectedRow As DataGridViewRow In Me.SelectedRows
            ' Focus changes only alter selected-cell colors, so only selected rows are repainted.
            Me.InvalidateRow(selectedRow.Index)
        Next
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)

        For Each selectedRow As DataGridViewRow In Me.SelectedRows
            Me.InvalidateRow(selectedRow.Index)
        Next
    End Sub

    Protected Overrides Sub OnColumnHeaderMouseClick(e As DataGridViewCellMouseEventArgs)
        ' Captured before the base handler, which can change the glyph of an automatic column
        ' while sorting it.
        Dim previousGlyph As SortOrder = Me.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection
        MyBase.OnColumnHeaderMouseClick(e)

        ' This runs after the base handling. For an automatic column without a group column,
        ' it only clears the glyphs on the other columns.
        If Me.Columns(e.ColumnIndex).SortMode <> DataGridViewColumnSortMode.NotSortable Then
            ' With a group column, the glyph from before the click decides the toggle direction.
            If _groupByColumn IsNot Nothing Then
                Me.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = previousGlyph
            End If
            ToggleSortEx(Me.Columns(e.ColumnIndex))
        End If
    End Sub

End Class
