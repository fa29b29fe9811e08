' Turns an existing remark or mobile remark into a new remark template through a two-tab wizard:
' the first tab edits template details in an embedded editor, and the second picks a destination
' folder from a tree that is built only when that tab is first shown. Next validates the details
' before moving on. On the location tab it records the chosen folder, commits the editor's changes
' and closes with OK, after which callers read SelectedFolder and Template. The tree selection
' path is written to user settings on every selection and restored when the tree is first built.
' Closing by cancel asks for confirmation only when the editor reports modifications.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Public Class frmRemarkTemplateFromRemark
    ''' <summary>
    ''' Stays Nothing until Next succeeds on the location tab, so SelectedFolder is only meaningful
    ''' after the dialog returns OK.
    ''' </summary>
    Private _templateFolder As RemarkTemplateFolder
    Private _template As RemarkTemplate
    Private _rootTemplateFolder As RemarkTemplateFolder
    ''' <summary>
    ''' Lets the location tab be revisited through Back without rebuilding the tree or re-adding
    ''' image list entries.
    ''' </summary>
    Private _isTemplateFolderTreeLoaded As Boolean = False
    ''' <summary>
    ''' Shared with the editor's validation, which shows messages through it; IsValidUserInput hides
    ''' it again once input passes.
    ''' </summary>
    Private _cp As New CalloutProvider(False)

    Public ReadOnly Property SelectedFolder() As RemarkTemplateFolder
        Get
            Return _templateFolder
        End Get
    End Property

    Public ReadOnly Property Template() As RemarkTemplate
        Get
            Return rteTemplaetEditor.Template
        End Get
    End Property

#Region " Construction / Destruction "

    Public Sub New(ByVal remark As Remark)
        MyBase.New()
        ' Read once here; it becomes the Tag of the tree's top node and the parent used when a
        ' folder is added with nothing selected.
        _rootTemplateFolder = RemarkTemplates.List.RootTemplateFolder
        InitializeComponent()
        rteTemplaetEditor.InitialRemark = remark
        SetupUI()
    End Sub

    Public Sub New(ByVal remark As MobileRemark)
        MyBase.New()
        _rootTemplateFolder = RemarkTemplates.List.RootTemplateFolder
        InitializeComponent()
        rteTemplaetEditor.InitialMobileRemark = remark
        SetupUI()
    End Sub

#End Region

    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.RemarkTemplatesExport)
        Me.Text = My.Resources.frmRemarkTemplateFromRemark_Title_CreateTemplateFromRemark
        wzcWizard.SelectTab(tabTemplateDetails)
        rteTemplaetEditor.txtName.Select()
        UpdateNextButtonText()
    End Sub

    Private Sub LoadRemarkTemplateFolders()
        ' Runs before the early return so the tree gets focus on every visit to the tab, not just
        ' the first.
        Me.tvwTemplateFolders.Select()

        If (_isTemplateFolderTreeLoaded = True) Then Return

        ' These keys must match the ImageKey strings assigned to nodes below and in
        ' CreateRemarkTemplateFolderNode.
        TreeNodeImageList.Images.Add("RemarkTemplateFolder", My.Resources.FolderBlank)
        TreeNodeImageList.Images.Add("RemarkTemplates", My.Resources.RemarkTemplatesSmall)

        tvwTemplateFolders.BeginUpdate()

        ' The top node gets no Name, unlike folder nodes, which are named by folder ID.
        Dim remarkTemplateFolderNode As TreeNode = New TreeNode With {.Tag = _rootTemplateFolder, .ImageKey = "RemarkTemplates", .SelectedImageKey = "RemarkTemplates", .Text = My.Resources.frmMain_Navigation_NodeTemplates}
        tvwTemplateFolders.Nodes.Add(remarkTemplateFolderNode)
        For Each templateFolder As RemarkTemplateFolder In _rootTemplateFolder.TemplateFolders.Values
            CreateRemarkTemplateFolderNode(templateFolder, remarkTemplateFolderNode)
        Next

        tvwTemplateFolders.EndUpdate()
        remarkTemplateFolderNode.Expand()

        If (_templateFolder Is Nothing) Then
            ' Restore the user's prior template folder navigation
            If (String.IsNullOrWhiteSpace(My.Settings.RemarkTemplateFromRemarkFolderSelectionNavigationPath) = True) Then
                tvwTemplateFolders.SelectedNode = remarkTemplateFolderNode
            Else
                ' Uses the path last written by SaveUserNavigation.
                tvwTemplateFolders.RestoreNavigation(My.Settings.RemarkTemplateFromRemarkFolderSelectionNavigationPath)
            End If
        End If

        _isTemplateFolderTreeLoaded = True
    End Sub

    Private Function CreateRemarkTemplateFolderNode(ByVal templateFolder As RemarkTemplateFolder, ByVal parentNode As TreeNode) As TreeNode
        Dim remarkTemplateFolderNode As New TreeNode With {.Tag = templateFolder, .ImageKey = "RemarkTemplateFolder"}
        remarkTemplateFolderNode.SelectedImageKey = remarkTemplateFolderNode.ImageKey
        remarkTemplateFolderNode.Text = templateFolder.Name
        remarkTemplateFolderNode.Name = templateFolder.ID.ToString()
        parentNode.Nodes.Add(remarkTemplateFolderNode)

        ' Depth first: each node is attached to its parent before its own subfolders are added
        ' beneath it.
        For Each subTemplateFolder As RemarkTemplateFolder In templateFolder.TemplateFolders.Values
            CreateRemarkTemplateFolderNode(subTemplateFolder, remarkTemplateFolderNode)
        Next

        ' Selects this node when its folder's Templates contains a key equal to the ID of the
        ' folder held in _templateFolder.
        If ((_templateFolder IsNot Nothing) AndAlso (templateFolder.Templates.ContainsKey(_templateFolder.ID) = True)) Then
            ' Ensure if user previously selected a remark template that it is selected again
            tvwTemplateFolders.SelectedNode = remarkTemplateFolderNode
        End If

        Return remarkTemplateFolderNode
    End Function

    Private Sub UpdateNextButtonText()
        ' With the two tabs here, index 1 is last, so the location tab shows the Complete label.
        If (wzcWizard.SelectedIndex = wzcWizard.TabCount - 1) Then
            btnNext.Text = My.Resources.Common_WizardButton_Complete
        Else
            btnNext.Text = My.Resources.Common_WizardButton_Next
        End If
    End Sub

    Private Function IsValidUserInput() As Boolean
        If (rteTemplaetEditor.IsValidUserInput(_cp) = False) Then Return False
        _cp.Hide()
        Return True
    End Function

    Private Function CheckForModifications() As Boolean
        ' Check to see if template details were modified
        If (rteTemplaetEditor.CheckForModifications() = True) Then Return True

        ' No modifications to copied remark detected
        Return False
    End Function

    Private Sub SaveUserNavigation()
        ' AfterSelect calls this for every selection, including ones made in code during loading
        ' or restoring, so the saved path follows each change.
        My.Settings.RemarkTemplateFromRemarkFolderSelectionNavigationPath = tvwTemplateFolders.SelectedNodeAbsolutePath()

        Try
            My.Settings.Save()
        Catch ex As Exception
            ' A failed save is logged and swallowed so that selecting a folder still succeeds.
            Logger.Instance.Log(ex, "CD94")
        End Try
    End Sub

    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rteTemplaetEditor.txtName.Select()
    End Sub

    Private Sub wzcWizard_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles wzcWizard.SelectedIndexChanged
        If (wzcWizard.SelectedIndex > 0) Then
            btnBack.Enabled = True
        Else
            btnBack.Enabled = False
        End If

        UpdateNextButtonText()

        Dim selectedTab As TabPage = wzcWizard.SelectedTab
        If (selectedTab Is tabTemplateLocation) Then
            LoadRemarkTemplateFolders()
        End If
    End Sub

    Private Sub tvwTemplateFolders_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwTemplateFolders.AfterSelect
        SaveUserNavigation()

        ' Next is disabled whenever no folder node is selected, which blocks finishing without a
        ' location.
        Select Case (tvwTemplateFolders.SelectedNode Is Nothing)
            Case True : btnNext.Enabled = False
            Case Else : btnNext.Enabled = True
        End Select
    End Sub

    Private Sub tmiWarningAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmiWarningAddItem.Click
        ' Falls back to the root folder when nothing is selected, matching the Nodes(0) fallback
        ' used when the node is created.
        Dim selectedTemplateFolder As RemarkTemplateFolder = _rootTemplateFolder
        If (tvwTemplateFolders.SelectedNode IsNot Nothing) Then selectedTemplateFolder = DirectCast(tvwTemplateFolders.SelectedNode.Tag, RemarkTemplateFolder)

        Using folderDialog As New frmRemarkTemplateFolder
            folderDialog.ShowDialog()
            If (folderDialog.DialogResult = DialogResult.OK) Then
                selectedTemplateFolder.TemplateFolders.Add(folderDialog.TemplateFolder.ID, folderDialog.TemplateFolder)
                ' The parent folder is stored before the tree node is created, so the tree shows
                ' only folders that have been added to a stored parent.
                selectedTemplateFolder.Store()

                Dim newNode As TreeNode = CreateRemarkTemplateFolderNode(folderDialog.TemplateFolder, If(tvwTemplateFolders.SelectedNode, tvwTemplateFolders.Nodes(0)))
                ' Selecting the new node raises AfterSelect, which saves the navigation path and
                ' enables Next.
                tvwTemplateFolders.SelectedNode = newNode
                tvwTemplateFolders.Select()
            End If
        End Using
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        Select Case wzcWizard.SelectedTab Is tabTemplateLocation
            Case True
                ' Next may have been disabled on the location tab while nothing was selected, so
                ' it is turned back on before returning to the details tab.
                btnNext.Enabled = True
                wzcWizard.SelectTab(tabTemplateDetails)
        End Select
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Matched against the constant True: the first Case whose comparison is True runs, so only
        ' the branch for the current tab executes.
        Dim isLastTab As Boolean = True

        Select Case isLastTab
            Case Me.wzcWizard.SelectedTab Is tabTemplateLocation
                ' Ensure a folder location was selected before proceeding
                If (tvwTemplateFolders.SelectedNode Is Nothing) = False Then
                    _templateFolder = DirectCast(tvwTemplateFolders.SelectedNode.Tag, RemarkTemplateFolder)
                    ' Commits the editor's edits so the Template property reflects them once the
                    ' dialog closes.
                    rteTemplaetEditor.UpdateTemplateChanges()
                    ' Setting DialogResult closes the modal form; FormClosing then skips the
                    ' unsaved-changes prompt because the result is not Cancel.
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If

            Case Me.wzcWizard.SelectedTab Is tabTemplateDetails
                If (IsValidUserInput() = True) Then wzcWizard.SelectTab(tabTemplateLocation)
        End Select

    End Sub

    Private Sub frmRemarkTemplateFolder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' An application-wide exit closes the form without asking for confirmation.
        If (e.CloseReason = CloseReason.ApplicationExitCall) Then Return

        ' Make sure the auditor wants to lose all the changes made before closing on cancel
        If (Me.DialogResult = Windows.Forms.DialogResult.Cancel) Then
            ' Starts as OK so that, when nothing was modified, the cancel proceeds without showing
            ' a dialog.
            Dim confirmCancelResult As DialogResult = Windows.Forms.DialogResult.OK

            ' Has user modified anything? If so confirm close by user
            If (CheckForModifications() = True) Then
                Using unsavedChangesDialog As New frmUnsavedChanges
                    confirmCancelResult = unsavedChangesDialog.ShowDialog()
                End Using
            End If

            If (confirmCancelResult = Windows.Forms.DialogResult.OK) Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Else
                ' Any answer other than OK from the unsaved-changes dialog keeps the wizard open.
                e.Cancel = True
            End If
        End If

        ' Ensure Owner form activates itself
        If ((e.Cancel = False) AndAlso (Me.Owner IsNot Nothing)) Then Me.Owner.Select()
    End Sub
End Class
