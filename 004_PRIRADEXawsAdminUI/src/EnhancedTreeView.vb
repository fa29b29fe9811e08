' A tree view that skips default background erasing and, while something is dragged over it,
' paints the node under the cursor with a highlight color. It tracks at most one highlighted node
' and its original BackColor. That color is restored when the cursor reaches another node, the
' drag leaves, focus is lost, a node is selected, or ClearDragSelection is called.
Imports PRIRADEX.Utils.UI


Public Class EnhancedTreeView
	Inherits Global.PRIRADEX.Utils.UI.Forms.TreeView

	' Windows message for erasing the background
	Const WM_ERASEBKGND As Integer = &H14

	''' <summary>
	''' Holds the highlighted node, or Nothing; _lastColor keeps that node's BackColor from before
	''' it was highlighted.
	''' </summary>
	Private _lastNode As TreeNode
	Private _lastColor As Color
	Private _dragHighlightColor As Color = Color.FromArgb(255, 224, 192)

	Public Property DragHighlightColor() As Color
		Get
			Return _dragHighlightColor
		End Get
		Set(ByVal value As Color)
			_dragHighlightColor = value
		End Set
	End Property

#Region " WndProc "

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub WndProc(ByRef m As Message)

        ' Answering WM_ERASEBKGND with zero and returning early keeps the base handler from
        ' erasing the background.
        If m.Msg = WM_ERASEBKGND Then
            m.Result = IntPtr.Zero
            Return
        End If

        MyBase.WndProc(m)

    End Sub

	Protected Overrides Sub OnDragOver(ByVal drgevent As System.Windows.Forms.DragEventArgs)
		MyBase.OnDragOver(drgevent)

		' Perform standard clean-up
		Dim targetNode As TreeNode = GetNodeAt(PointToClient(New Point(drgevent.X, drgevent.Y)))

		' Restoring first keeps only one node highlighted. Moving from node A to node B gives A
		' back its saved color before B's color is saved.
		If Not _lastNode Is Nothing Then
			_lastNode.BackColor = _lastColor
			_lastNode = Nothing
			_lastColor = Nothing
		End If

		'store the node you are hovering over so you can paint it with a helepful color
		If Not targetNode Is Nothing Then
			_lastNode = targetNode
			' This saves the node's current color before it is overwritten. Re-hovering the same
			' node is safe because the restore above has already run.
			_lastColor = targetNode.BackColor
			targetNode.BackColor = _dragHighlightColor
		End If

	End Sub

	Protected Overrides Sub OnDragLeave(ByVal e As System.EventArgs)
		MyBase.OnDragLeave(e)

		If Not _lastNode Is Nothing Then
			_lastNode.BackColor = _lastColor
			_lastNode = Nothing
			_lastColor = Nothing
		End If

	End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)

        If Not _lastNode Is Nothing Then
            _lastNode.BackColor = _lastColor
            _lastNode = Nothing
            _lastColor = Nothing
        End If

	End Sub

	Protected Overrides Sub OnAfterSelect(ByVal e As System.Windows.Forms.TreeViewEventArgs)
		MyBase.OnAfterSelect(e)

		If Not _lastNode Is Nothing Then
			_lastNode.BackColor = _lastColor
			_lastNode = Nothing
			_lastColor = Nothing
		End If
	End Sub
#End Region

	' Public method to clear drag selection highlighting
	Public Sub ClearDragSelection()
		' Does the same restore as the event handlers, so outside code can clear the highlight.
		If Not _lastNode Is Nothing Then
			_lastNode.BackColor = _lastColor
			_lastNode = Nothing
			_lastColor = Nothing
		End If
	End Sub

End Class
