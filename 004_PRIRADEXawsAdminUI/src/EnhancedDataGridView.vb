' Keeps each grid row registered under a caller-supplied identifier, so rows can be found, removed
' and mapped back to their identifier. Sorting runs through ToggleSortEx and the Sort override. A
' programmatic column sorts by a companion column whose name adds a "Value" suffix. Once
' GroupByColumn is set, rows are ordered by the group column first and the chosen column second.
' On Windows NT 6 or later with visual styles, selected cells get a gradient whose palette depends
' on focus, and mouse and key handlers adjust selection and raise the request events for the host
' to act on.
Imports System.ComponentModel
Imports PRIRADEX.Utils.UI.SystemPlugin

Public MustInherit Class EnhancedDataGridView(Of T)
    Inherits DataGridView

    ''' <summary>
    ''' Raised on a right mouse press outside the column headers, after the row under the cursor has
    ''' been selected or the selection cleared.
    ''' </summary>
    Public Event ContextMenuRequest(sender As Object, e As MouseEventArgs)

    Public Event HeaderContextMenuRequest(sender As Object, e As MouseEventArgs)

    ''' <summary>
    ''' Raised by Enter or by a double-click on a data row, but only when exactly one row is
    ''' selected; the args carry that row.
    ''' </summary>
    Public Event ItemSelectionRequest(sender As Object, e As DataGridViewRowEventArgs)

    Public Event ItemDeletionRequest(sender As Object, e As EventArgs)

    Public Event ItemCopyRequest(sender As Object, e As ItemCopyRequestEventArgs)

    ''' <summary>
    ''' Raised by RemoveRow before the row leaves the grid, so handlers still see it in Rows;
    ''' ClearRows does not raise it.
    ''' </summary>
    Public Event RowRemoving(sender As Object, row As DataGridViewRow)

    ''' <summary>
    ''' Passed to ItemCopyRequest on Ctrl+C; a handler that sets CancelDefaultAction to True makes
    ''' OnKeyDown return without the base key handling.
    ''' </summary>
    Public Class ItemCopyRequestEventArgs
        Inherits EventArgs

        Public Property CancelDefaultAction As Boolean = False

    End Class

    ''' <summary>
    ''' Cell-relative position of a left press that was held back because several rows were
    ''' selected; Nothing (Point.Empty) marks that no such press is pending.
    ''' </summary>
    Private _mousePosOnMouseDown As Point

    ''' <summary>
    ''' Identifier-to-row lookup used by GetRow and RemoveRow; searches from a row back to its
    ''' identifier match by reference.
    ''' </summary>
    Private ReadOnly _rowIdentifierMapper As New Dictionary(Of T, DataGridViewRow)

    ''' <summary>
    ''' Set once in the constructor; it decides the header border style, the selection text color
    ''' and whether OnCellPainting draws selected cells itself.
    ''' </summary>
    Private ReadOnly _themeMode As Boolean = False

    Public ReadOnly Property ThemeMode As Boolean
        Get
            Return _themeMode
        End Get
    End Property

    ''' <summary>
    ''' The getter reads the base value and the setter discards assignments, so the header border
    ''' chosen in the constructor stays in effect.
    ''' </summary>
    Public Property ColumnHeadersBorderStyle As DataGridViewHeaderBorderStyle
        Get
            Return MyBase.ColumnHeadersBorderStyle
        End Get
        Set(ByVal value As DataGridViewHeaderBorderStyle)
        End Set
    End Property

    ''' <summary>
    ''' Identifiers in the order AddRow received them, kept in step with _rowIdentifierMapper by
    ''' AddRow, RemoveRow and ClearRows.
    ''' </summary>
    Private ReadOnly _rowIdentifier As New List(Of T)
    Public ReadOnly Property RowIdentifier() As List(Of T)
        Get
            Return _rowIdentifier
        End Get
    End Property

    Private _groupByColumn As DataGridViewColumn
    ''' <summary>
    ''' When set, every sort goes through ToggleSortEx and GroupByColumnRowSorter; assigning it does
    ''' not re-sort rows already shown.
    ''' </summary>
    Public Property GroupByColumn() As DataGridViewColumn
        Get
            Return _groupByColumn
        End Get
        Set(ByVal value As DataGridViewColumn)
            _groupByColumn = value
        End Set
    End Property

    Public Sub New()
        ' Theme mode needs Windows NT 6 or later and visual styles enabled; otherwise raised
        ' header borders are used.
        If Environment.OSVersion.Platform = PlatformID.Win32NT AndAlso Environment.OSVersion.Version.Major >= 6 AndAlso Application.RenderWithVisualStyles Then
            _themeMode = True
            MyBase.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        Else
            MyBase.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Raised
        End If
        SetDoubleBuffering()
    End Sub

    Public Function ContainsRowIdentifier(ByVal id As T) As Boolean
        Return _rowIdentifierMapper.ContainsKey(id)
    End Function

    Public Function GetVisibleRowCount() As Integer
        Dim counter As Integer = 0
        For Each row As DataGridViewRow In Rows
            If row.Visible Then
                counter += 1
            End If
        Next
        Return counter
    End Function

    ''' <summary>
    ''' The identifier is appended to the list before the dictionary Add, which throws on a
    ''' duplicate identifier before the row reaches Rows.
    ''' </summary>
    Public Sub AddRow(ByVal id As T, ByVal row As DataGridViewRow)
        _rowIdentifier.Add(id)
        _rowIdentifierMapper.Add(id, row)
        Rows.Add(row)
    End Sub

    Public Function GetRow(ByVal id As T) As DataGridViewRow
        ' Throws KeyNotFoundException for an unregistered identifier; TryGetRow returns Nothing
        ' instead.
        Return _rowIdentifierMapper(id)
    End Function

    Public Function TryGetRow(ByVal id As T) As DataGridViewRow
        If ContainsRowIdentifier(id) Then
            Return GetRow(id)
        Else
            Return Nothing
        End If
    End Function

    Public Function GetRowIdentifier(ByVal row As DataGridViewRow) As T
        ' Linear search by reference over all registrations; First throws
        ' InvalidOperationException when the row was never added through AddRow.
        Return (From registration As KeyValuePair(Of T, DataGridViewRow) In _rowIdentifierMapper Where registration.Value Is row).First.Key
    End Function

    Public Sub RemoveRow(ByVal id As T)
        ' The event comes first so handlers can still read the row's cells and index.
        RaiseEvent RowRemoving(Me, _rowIdentifierMapper(id))
        Rows.Remove(_rowIdentifierMapper(id))
        _rowIdentifier.Remove(id)
        _rowIdentifierMapper.Remove(id)
    End Sub

    Public Sub RemoveRow(ByVal row As DataGridViewRow)
        Dim id = (From item As KeyValuePair(Of T, DataGridViewRow) In _rowIdentifierMapper Where item.Value Is row Select item.Key).First
        RemoveRow(id)
    End Sub

    ''' <summary>
    ''' Grid rows and both registries are emptied together without raising RowRemoving.
    ''' </summary>
    Public Sub ClearRows()
        Rows.Clear()
        _rowIdentifier.Clear()
        _rowIdentifierMapper.Clear()
    End Sub

    ''' <summary>
    ''' The header glyph lives on the displayed column while the data sort runs on its companion, so
    ''' for column "Size" rows are ordered by "SizeValue". With no direction given, the new
    ''' direction is the opposite of the current one, read from the grid's SortOrder outside group
    ''' mode and from the column's own glyph in group mode.
    ''' </summary>
    Public Overloads Sub ToggleSortEx(ByVal dataGridViewColumn As DataGridViewColumn, Optional ByVal direction As ListSortDirection? = Nothing)
        '' remove sort indicator from other programmatic sortable columns, and in group mode from all other columns
        For Each column As DataGridViewColumn In Columns
            If (column.SortMode = DataGridViewColumnSortMode.Programmatic OrElse _groupByColumn IsNot Nothing) AndAlso column IsNot dataGridViewColumn Then
                column.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Next

        ' Outside group mode only programmatic columns are sorted here; automatic columns are
        ' sorted by the base grid, so only the glyph clearing above applies to them.
        If _groupByColumn Is Nothing Then
            If dataGridViewColumn.SortMode = DataGridViewColumnSortMode.Programmatic Then
                Dim relatedColumn = Columns(dataGridViewColumn.Name & "Value")
                If direction IsNot Nothing Then
                    MyBase.Sort(relatedColumn, direction.Value)
                Else
                    If SortOrder = SortOrder.Ascending Then
                        ' This goes through the Sort override, which sorts the companion with the
                        ' base grid and keeps the glyph on the column whose name it extends.
                        Sort(relatedColumn, ListSortDirection.Descending)
                    Else
                        Sort(relatedColumn, ListSortDirection.Ascending)
                    End If
                End If
                ' SortOrder now reflects the sort just done on the companion column, so the
                ' displayed column mirrors it.
                dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder
            End If
        Else
            '' here sorting could be defined additional by a groupBy column
            Dim relatedColumn As DataGridViewColumn = Nothing
            ' A programmatic column without a companion, or any automatic column, is compared on
            ' its own cell values.
            If dataGridViewColumn.SortMode = DataGridViewColumnSortMode.Programmatic AndAlso Columns.Contains(dataGridViewColumn.Name & "Value") Then
                relatedColumn = Columns(dataGridViewColumn.Name & "Value")
            Else
                relatedColumn = dataGridViewColumn
            End If
            If direction IsNot Nothing Then
                If direction = ListSortDirection.Ascending Then
                    dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
                Else
                    dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
                End If
            Else
                ' Example: a glyph of Ascending before the call yields Descending; None or
                ' Descending yields Ascending.
                If dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending Then
                    direction = ListSortDirection.Descending
                    dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
                Else
                    direction = ListSortDirection.Ascending
                    dataGridViewColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
                End If
            End If
            ' A comparer sort leaves the header glyphs set above as the marker RestoreGridSort
            ' uses to find this column again.
            Sort(New GroupByColumnRowSorter(relatedColumn, _groupByColumn, direction.Value))
        End If
    End Sub

    ''' <summary>
    ''' Orders rows by the group column's text ascending, whatever the direction, and breaks ties
    ''' with the sort column, whose order is reversed for Descending.
    ''' </summary>
    Private Class GroupByColumnRowSorter
        Implements IComparer

        Private _columnToSort As DataGridViewColumn
        Private _groupByColumn As DataGridViewColumn
        Private _direction As ListSortDirection
        Public Sub New(ByVal columnToSort As DataGridViewColumn, ByVal groupByColumn As DataGridViewColumn, ByVal direction As ListSortDirection)
            Me._columnToSort = columnToSort
            Me._groupByColumn = groupByColumn
            Me._direction = direction
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim row1 As DataGridViewRow = CType(x, DataGridViewRow)
            Dim row2 As DataGridViewRow = CType(y, DataGridViewRow)

            Dim value1 As String = CType(row1.Cells(_groupByColumn.Index).Value, String)
            Dim value2 As String = CType(row2.Cells(_groupByColumn.Index).Value, String)
            ' Cell values are cast to String and compared with String.Compare, which is
            ' culture-sensitive and places Nothing before any text. Example: rows (A,x), (A,y),
            ' (B,a) sorted descending give (A,y), (A,x), (B,a).
            Dim result = String.Compare(value1, value2)
            If result = 0 Then
                value1 = CType(row1.Cells(_columnToSort.Index).Value, String)
                value2 = CType(row2.Cells(_columnToSort.Index).Value, String)
                If _direction = ListSortDirection.Descending Then
                    Return -1 * String.Compare(value1, value2)
                Else
                    Return String.Compare(value1, value2)
                End If
            Else
                Return result
            End If
        End Function
    End Class

    Public Overrides Sub Sort(ByVal dataGridViewColumn As DataGridViewColumn, ByVal direction As System.ComponentModel.ListSortDirection)
        ' A Nothing column is ignored.
        If dataGridViewColumn IsNot Nothing Then
            ' Programmatic columns, and every column in group mode, go to ToggleSortEx with an
            ' explicit direction, which sets the glyph and sorts without toggling.
            If dataGridViewColumn.SortMode = DataGridViewColumnSortMode.Programmatic OrElse _groupByColumn IsNot Nothing Then
                ToggleSortEx(dataGridViewColumn, direction)
            Else
                For Each column As DataGridViewColumn In Columns
                    If column.SortMode = DataGridViewColumnSortMode.Programmatic Then
                        ' Glyphs of programmatic columns are cleared except on the column the
                        ' sorted one is the companion of: sorting "SizeValue" keeps the glyph on
                        ' "Size", while sorting "Name" clears every programmatic glyph.
                        If Not dataGridViewColumn.Name.EndsWith("Value") OrElse column.Name <> dataGridViewColumn.Name.Substring(0, dataGridViewColumn.Name.Length - "Value".Length) Then
                            column.HeaderCell.SortGlyphDirection = SortOrder.None
                        End If
                    End If
                Next
                MyBase.Sort(dataGridViewColumn, direction)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Restores the grid sort.
    ''' </summary>
    Public Sub RestoreGridSort()
        ' Reapplies the last sort. SortedColumn is the column the base grid last sorted, which for
        ' a programmatic column is its companion; when it is Nothing, the first sortable column
        ' showing a glyph is used.
        Dim column As DataGridViewColumn = SortedColumn
        If column Is Nothing Then
            column = GetProgrammaticSortedColumn()
        End If

        If column IsNot Nothing Then
            Dim order As SortOrder = SortOrder
            ' When the grid reports no order, the glyph supplies it; anything other than
            ' Ascending, including None, sorts descending.
            If order = System.Windows.Forms.SortOrder.None Then order = column.HeaderCell.SortGlyphDirection
            If order = System.Windows.Forms.SortOrder.Ascending Then
                Sort(column, ListSortDirection.Ascending)
            Else
                Sort(column, ListSortDirection.Descending)
            End If
        ElseIf _groupByColumn IsNot Nothing Then
            ' Group mode without any sorted column still groups rows by sorting on the group
            ' column itself, ascending.
            Sort(_groupByColumn, ListSortDirection.Ascending)
        End If
    End Sub

    ''' <summary>
    ''' Settings naming columns the grid does not have are skipped in both passes.
    ''' </summary>
    Public Sub RestoreColumnSettings(ByVal columnSettings As IEnumerable(Of ColumnSettings))
        For Each settings As ColumnSettings In columnSettings
            If Columns.Contains(settings.Name) Then
                Dim column As DataGridViewColumn = Columns(settings.Name)
                settings.RestoreColumnSettings(column)
            End If
        Next
        ' The free width is measured only after every column has had its settings applied, so
        ' sizes are restored against the resulting column state.
        Dim availableWidth As Integer = GetAvailableWidthWithoutFixedColumns()
        For Each settings As ColumnSettings In columnSettings
            If Columns.Contains(settings.Name) Then
                Dim column As DataGridViewColumn = Columns(settings.Name)
                settings.RestoreColumnSize(column, availableWidth)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The caller's list is cleared and refilled with one entry per column, hidden ones included,
    ''' each created against the current free width.
    ''' </summary>
    Public Sub TransferColumnSettings(ByRef settingsList As List(Of ColumnSettings))
        settingsList.Clear()
        Dim availableWidth As Integer = GetAvailableWidthWithoutFixedColumns()
        For Each column As DataGridViewColumn In Columns
            settingsList.Add(ColumnSettings.CreateByColumn(column, availableWidth))
        Next
    End Sub

    ''' <summary>
    ''' Selects visible rows only, so Ctrl+A never picks up hidden rows.
    ''' </summary>
    Public Sub SelectAll()
        For Each row As DataGridViewRow In Rows
            If row.Visible Then
                row.Selected = True
            End If
        Next
    End Sub

    Public Function GetFirstSelectedRow() As DataGridViewRow
        If SelectedRows.Count = 0 Then
            Return Nothing
        Else
            ' Returns the last entry of SelectedRows, or Nothing when no row is selected.
            Return SelectedRows(SelectedRows.Count - 1)
        End If
    End Function

    Private Sub SetDoubleBuffering()
        ' Double buffering stays off in terminal server sessions.
        If Not SystemInformation.TerminalServerSession Then
            Me.DoubleBuffered = True
        End If
    End Sub

    ''' <summary>
    ''' Example: a grid 800 pixels wide with visible non-resizable columns of 50 and 30 pixels
    ''' yields 720; hidden columns are not subtracted.
    ''' </summary>
    Private Function GetAvailableWidthWithoutFixedColumns() As Integer
        Dim result As Integer = Width
        For Each column As DataGridViewColumn In Columns
            If column.Visible AndAlso column.Resizable = DataGridViewTriState.False Then
                result -= column.Width
            End If
        Next
        Return result
    End Function

    <System.Diagnostics.DebuggerStepThrough()>
    Protected Overrides Sub OnCellPainting(ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs)
        ' Outside the designer the selection text color is reset on each paint: control text over
        ' the light theme gradient, highlight text over the standard highlight.
        If Not DesignMode Then
            If _themeMode Then
                DefaultCellStyle.SelectionForeColor = Color.FromKnownColor(KnownColor.ControlText)
            Else
                DefaultCellStyle.SelectionForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End If
        End If

        If _themeMode Then
            ' Only selected data cells are custom-painted; header cells (RowIndex -1) and
            ' unselected cells fall through to base painting.
            If e.RowIndex > -1 AndAlso (e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected Then
                Dim rect As New Rectangle(e.CellBounds.Location.X, e.CellBounds.Location.Y, e.CellBounds.Size.Width, e.CellBounds.Size.Height)
                ' Focus chooses a blue gradient, otherwise a gray one; OnGotFocus and OnLostFocus
                ' invalidate the selected rows so this choice is made again.
                If Me.Focused Then
                    Using p As New Pen(Color.FromArgb(154, 223, 254))
                        Using lgb As New System.Drawing.Drawing2D.LinearGradientBrush(rect, Color.FromArgb(242, 249, 254), Color.FromArgb(214, 240, 253), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(lgb, rect)
                            ' Only top and bottom edges are drawn, so adjacent cells of a selected
                            ' row join into one band.
                            e.Graphics.DrawLine(p, rect.X, rect.Y, rect.X + rect.Width, rect.Y)
                            e.Graphics.DrawLine(p, rect.X, rect.Y + rect.Height - 1, rect.X + rect.Width, rect.Y + rect.Height - 1)
                        End Using
                    End Using
                Else
                    Using p As New Pen(Color.FromArgb(212, 212, 212))
                        Using lgb As New System.Drawing.Drawing2D.LinearGradientBrush(rect, Color.FromArgb(247, 247, 247), Color.FromArgb(237, 237, 237), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                            e.Graphics.FillRectangle(lgb, rect)
                            e.Graphics.DrawLine(p, rect.X, rect.Y, rect.X + rect.Width, rect.Y)
                            e.Graphics.DrawLine(p, rect.X, rect.Y + rect.Height - 1, rect.X + rect.Width, rect.Y + rect.Height - 1)
                        End Using
                    End Using
                End If
                ' Content is drawn over the gradient, and Handled stops the base from painting the
                ' cell again.
                e.PaintContent(e.CellBounds)
                e.Handled = True
            Else
                MyBase.OnCellPainting(e)
            End If
        Else
            MyBase.OnCellPainting(e)
        End If
    End Sub

    Protected Overrides Sub OnCellMouseDown(ByVal e As DataGridViewCellMouseEventArgs)
        If e.RowIndex > -1 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            ' Ctrl counts only without Alt, so Ctrl+Alt combinations are not taken as Ctrl.
            Dim ctrl As Boolean = (Control.ModifierKeys And Keys.Control) = Keys.Control AndAlso (Control.ModifierKeys And Keys.Alt) = 0
            Dim shift As Boolean = (Control.ModifierKeys And Keys.Shift) = Keys.Shift
            ' A plain left press inside a multi-row selection is held back so the selection
            ' survives the press; OnCellMouseUp completes it.
            If SelectedRows.Count <= 1 OrElse ctrl OrElse shift Then
                MyBase.OnCellMouseDown(e)
            Else
                _mousePosOnMouseDown = e.Location
            End If
        Else
            MyBase.OnCellMouseDown(e)
        End If
    End Sub

    Protected Overrides Sub OnCellMouseUp(ByVal e As DataGridViewCellMouseEventArgs)
        If e.RowIndex > -1 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            ' A release at the same cell-relative point as the held-back press counts as a click:
            ' the selection collapses to this row, and the deferred mouse-down reaches the base
            ' before the mouse-up.
            If _mousePosOnMouseDown <> Nothing AndAlso _mousePosOnMouseDown = e.Location Then
                ClearSelection()
                Rows(e.RowIndex).Selected = True
                _mousePosOnMouseDown = Nothing
                MyBase.OnCellMouseDown(e)
            End If
        End If
        MyBase.OnCellMouseUp(e)
    End Sub

    Private Function GetProgrammaticSortedColumn() As DataGridViewColumn
        For Each column As DataGridViewColumn In Columns
            ' Finds the sort column after a comparer sort, where only header glyphs record it; the
            ' first sortable column with a glyph is returned.
            If column.SortMode <> DataGridViewColumnSortMode.NotSortable AndAlso column.HeaderCell.SortGlyphDirection <> SortOrder.None Then
                Return column
            End If
        Next
        Return Nothing
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim hitInfo = HitTest(e.X, e.Y)
        ' A non-right press outside any row and the column headers clears the selection.
        If hitInfo.RowIndex < 0 AndAlso Not hitInfo.Type = System.Windows.Forms.DataGridViewHitTestType.ColumnHeader AndAlso e.Button <> Windows.Forms.MouseButtons.Right Then
            ClearSelection()
        ElseIf Not hitInfo.Type = System.Windows.Forms.DataGridViewHitTestType.ColumnHeader AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            If hitInfo.RowIndex > -1 Then
                ' Right-clicking inside an existing selection keeps it, so the context menu
                ' applies to all selected rows; elsewhere only the clicked row ends up selected.
                If Not Rows(hitInfo.RowIndex).Selected Then
                    ClearSelection()
                    Rows(hitInfo.RowIndex).Selected = True
                End If
            Else
                ClearSelection()
            End If
            RaiseEvent ContextMenuRequest(Me, e)
        ElseIf hitInfo.Type = System.Windows.Forms.DataGridViewHitTestType.ColumnHeader AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            RaiseEvent HeaderContextMenuRequest(Me, e)
        End If
        ' The base handler runs last, after the selection changes and the events.
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' Enter is always marked handled, even when zero or several rows are selected and no
            ' event is raised.
            If SelectedRows.Count = 1 Then
                RaiseEvent ItemSelectionRequest(Me, New DataGridViewRowEventArgs(SelectedRows(0)))
            End If
            e.Handled = True
        ElseIf e.Control AndAlso e.KeyCode = Keys.A Then
            SelectAll()
            e.Handled = True
        ElseIf e.KeyCode = Keys.Delete Then
            ' Delete raises the request and then still continues to the base handler.
            RaiseEvent ItemDeletionRequest(Me, EventArgs.Empty)
        ElseIf e.Control AndAlso e.KeyCode = Keys.C Then
            Dim args As New ItemCopyRequestEventArgs
            RaiseEvent ItemCopyRequest(Me, args)
            If args.CancelDefaultAction Then
                Exit Sub
            End If
        End If
        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnCellMouseDoubleClick(ByVal e As DataGridViewCellMouseEventArgs)
        MyBase.OnCellMouseDoubleClick(e)

        ' The base handler runs first, so its selection change is complete before the single-row
        ' check.
        If e.RowIndex > -1 AndAlso SelectedRows.Count = 1 Then
            RaiseEvent ItemSelectionRequest(Me, New DataGridViewRowEventArgs(SelectedRows(0)))
        End If
    End Sub

    Protected Overrides Sub OnBorderStyleChanged(ByVal e As System.EventArgs)
        MyBase.OnBorderStyleChanged(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)

        ' Selected rows are repainted so OnCellPainting switches to the focused palette.
        For Each row As DataGridViewRow In SelectedRows
            InvalidateRow(row.Index)
        Next
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)

        ' Selected rows are repainted so OnCellPainting switches to the gray unfocused palette.
        For Each row As DataGridViewRow In SelectedRows
            InvalidateRow(row.Index)
        Next
    End Sub

    Protected Overrides Sub OnColumnHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
        ' The glyph is read before the base handler, which may change it on automatic columns.
        Dim previousGlyph As SortOrder = Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection
        MyBase.OnColumnHeaderMouseClick(e)
        If Columns(e.ColumnIndex).SortMode <> DataGridViewColumnSortMode.NotSortable Then
            ' In group mode the glyph from before the click decides the toggle direction.
            If _groupByColumn IsNot Nothing Then
                Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = previousGlyph
            End If
            ' Every sortable column goes through ToggleSortEx, which in group mode does the
            ' grouped sort and outside it sorts programmatic columns via their companion.
            ToggleSortEx(Columns(e.ColumnIndex))
        End If
    End Sub
End Class
