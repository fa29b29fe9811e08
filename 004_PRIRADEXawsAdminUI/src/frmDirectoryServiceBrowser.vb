Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.DirectoryService

''' <summary>
''' Browses the containers below an entry point of a directory source and searches objects in
''' the selected container. On OK, SelectedEntities holds the chosen objects.
''' </summary>
Public Class frmDirectoryServiceBrowser

    ''' <summary>
    ''' Picks the control that gets focus when the form loads: the search box for Search, otherwise
    ''' the container tree.
    ''' </summary>
    Public Enum InitialTab
        Browse
        Search
    End Enum

    Private ReadOnly _multiSelect As Boolean
    Private ReadOnly _scope As RestrictionScope
    Private ReadOnly _entryPoint As EntryPoint
    Private ReadOnly _initialTab As InitialTab

    ''' <summary>
    ''' Rebuilt on every click of btnSelect, so after OK it holds exactly the result rows that were
    ''' selected at that moment.
    ''' </summary>
    Public ReadOnly Property SelectedEntities As New List(Of Entity)

    ''' <param name="multiSelect">Whether several objects may be chosen.</param>
    ''' <param name="scope">Include or exclude: the restriction the chosen objects are for.</param>
    ''' <param name="entryPoint">Where browsing starts.</param>
    Public Sub New(multiSelect As Boolean, scope As RestrictionScope, entryPoint As EntryPoint, initialTab As InitialTab)
        InitializeComponent()
        _multiSelect = multiSelect
        _scope = scope
        _entryPoint = entryPoint
        _initialTab = initialTab
        ' With multiSelect False the list allows one selected row, so SelectedEntities then holds
        ' at most one object.
        lvwResults.MultiSelect = multiSelect
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Without an entry point the tree stays empty, and a search only shows the prompt to
        ' select an entry point, because no node carries an EntryPoint tag.
        If _entryPoint IsNot Nothing Then
            Me.Text = _entryPoint.Name
            Dim root = CreateNode(_entryPoint)
            tvwEntryPoints.Nodes.Add(root)
            ' Selecting the root lets a search run at once on the entry point's path, and Expand
            ' raises BeforeExpand, which loads the root's real children.
            tvwEntryPoints.SelectedNode = root
            root.Expand()
        End If
        If _initialTab = InitialTab.Search Then txtSearchTerm.Select() Else tvwEntryPoints.Select()
        ' Stays disabled until a result row is selected; lvwResults_SelectedIndexChanged turns it
        ' on and off from then on.
        btnSelect.Enabled = False
    End Sub

    Private Shared Function CreateNode(entryPoint As EntryPoint) As TreeNode
        Dim node As New TreeNode(entryPoint.Name) With {.Tag = entryPoint}
        ' A placeholder child makes the node expandable; the real children load on expand.
        node.Nodes.Add(New TreeNode())
        Return node
    End Function

    Private Sub tvwEntryPoints_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles tvwEntryPoints.BeforeExpand
        ' A node still holds only its untagged placeholder until its first expand, while every
        ' node from CreateNode carries an EntryPoint tag. So children load once per node, and a
        ' node with one real child is not mistaken for an unloaded one. Because the placeholder is
        ' cleared before loading, a failed load is not retried on a later expand.
        If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is Nothing Then
            e.Node.Nodes.Clear()
            Try
                For Each child In DirectCast(e.Node.Tag, EntryPoint).GetChildren()
                    e.Node.Nodes.Add(CreateNode(child))
                Next
            Catch ex As Exception
                Logger.Instance.Log(ex, "5C2E")
                MessageBox.Show(Me, String.Format(My.Resources.frmActiveDirectoryBrowser_ErrorLoadingChildren, e.Node.Text), My.Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        ' The null-conditional access and TryCast give Nothing both when no node is selected and
        ' when the selected node has no EntryPoint tag.
        Dim entryPoint = TryCast(tvwEntryPoints.SelectedNode?.Tag, EntryPoint)
        If entryPoint Is Nothing Then
            MessageBox.Show(Me, My.Resources.frmActiveDirectoryBrowser_IsValidUserInput_PleaseSelectAnEntryPoint, My.Resources.Common_ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        lvwResults.Items.Clear()
        Cursor = Cursors.WaitCursor
        Try
            ' Searches below the selected container's path for all object types, with the term
            ' trimmed. Each row shows the display name and distinguished name and keeps the Entity
            ' in its Tag for btnSelect_Click.
            For Each entity In entryPoint.Source.Find(entryPoint.Path, txtSearchTerm.Text.Trim, ObjectType.All)
                lvwResults.Items.Add(New ListViewItem({entity.DisplayName, entity.DistinguishedName}) With {.Tag = entity})
            Next
        Catch ex As Exception
            Logger.Instance.Log(ex, "5C2F")
            PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, ex)
        Finally
            ' Runs even when the search fails, so the wait cursor never stays on.
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub txtSearchTerm_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSearchTerm.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Stops Enter from also being handled as a normal key press by the text box; the
            ' search then runs through the button's own handler.
            e.SuppressKeyPress = True
            btnSearch.PerformClick()
        End If
    End Sub

    Private Sub lvwResults_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwResults.SelectedIndexChanged
        btnSelect.Enabled = lvwResults.SelectedItems.Count > 0
    End Sub

    Private Sub lvwResults_DoubleClick(sender As Object, e As EventArgs) Handles lvwResults.DoubleClick
        ' Routes the double-click through btnSelect, so it follows the same rules as a click on
        ' that button.
        If lvwResults.SelectedItems.Count > 0 Then btnSelect.PerformClick()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        SelectedEntities.Clear()
        For Each item As ListViewItem In lvwResults.SelectedItems
            SelectedEntities.Add(DirectCast(item.Tag, Entity))
        Next
        ' Setting DialogResult closes the modal form with OK; with nothing selected the form stays
        ' open.
        If SelectedEntities.Count > 0 Then Me.DialogResult = DialogResult.OK
    End Sub

End Class
