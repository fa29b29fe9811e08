' Creates or edits a remark template in a dialog that hosts an editor control; the editor owns the
' template object and checks the fields. Each constructor seeds the editor with a template, a
' desktop remark, a mobile remark or nothing, then calls SetupUI, which picks the title and icon
' by whether the editor holds a template and allows saving only in admin mode. Saving validates
' the input and checks for changes. If a desktop or mobile remark was removed, it asks before
' dropping the remark group references that point to it. It then writes the edits into the
' template and closes with OK, or with Ignore when nothing changed. A cancelled close asks about
' unsaved edits and can keep the form open.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils

Public Class frmRemarkTemplate
    Private _generatedKey As String
    ''' <summary>
    ''' Passed to the editor's validation so that invalid fields can be flagged, and hidden again
    ''' once the input passes.
    ''' </summary>
    Private _cp As New Utils.UI.Forms.CalloutProvider(False)

#Region " Public Properties "
    ''' <summary>
    ''' Returns the editor's own template object, so the caller reads the changes that
    ''' UpdateTemplateChanges wrote into it.
    ''' </summary>
    Public ReadOnly Property Template As Core.RemarkTemplate
        Get
            Return rteTemplateEditor.Template
        End Get
    End Property

#End Region

#Region " Constructor and Init functions "
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        SetupUI()
    End Sub
    Public Sub New(ByVal template As Core.RemarkTemplate)

        ' This call is required by the designer.
        InitializeComponent()
        ' Set before SetupUI, because SetupUI chooses between the create and edit titles by
        ' whether Template is Nothing.
        rteTemplateEditor.Template = template
        SetupUI()
    End Sub
    Public Sub New(ByVal remark As Core.Remark)
        ' This call is required by the designer.
        InitializeComponent()
        ' Only seeds the editor, and SetupUI then picks create or edit mode from whatever the
        ' editor's Template reports.
        rteTemplateEditor.InitialRemark = remark
        SetupUI()
    End Sub
    Public Sub New(ByVal remark As Core.MobileRemark)
        ' This call is required by the designer.
        InitializeComponent()
        rteTemplateEditor.InitialMobileRemark = remark
        SetupUI()
    End Sub
    Private Sub SetupUI()
        If rteTemplateEditor.Template Is Nothing Then
            Me.Text = My.Resources.frmRemarkTemplate_Title_CreateTemplate
            Me.Icon = NativeMethods.IconFromBitmap(My.Resources.NoteAdd)
        Else
            ' For example, a template named "Daily" gets the edit title resource formatted with
            ' "Daily".
            Me.Text = String.Format(My.Resources.frmRemarkTemplate_Title_EditTemplate, rteTemplateEditor.Template.Name)
            Me.Icon = NativeMethods.IconFromBitmap(My.Resources.NoteEdit)
        End If

        rteTemplateEditor.txtName.Select()
        ' Without admin mode the banner shows and Save is disabled, so the template can be viewed
        ' but not saved.
        ucReadOnlyBanner.Visible = Not ApplicationSettings.IsAdminModeEnabled
        btnSave.Enabled = ApplicationSettings.IsAdminModeEnabled
    End Sub
#End Region

#Region " Supporting private functions "
    Private Function IsValidUserInput() As Boolean
        ' The callouts stay visible on failure, and the form hides them only after every check
        ' passes.
        If Not rteTemplateEditor.IsValidUserInput(_cp) Then
            Return False
        End If

        _cp.Hide()
        Return True

    End Function
    Private Function CheckForModifications() As Boolean
        Return rteTemplateEditor.CheckForModifications
    End Function
#End Region

#Region " UI events "
    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Selects the name field again after load, for new templates only.
        If rteTemplateEditor.Template Is Nothing Then
            rteTemplateEditor.txtName.Select()
        End If
    End Sub
#End Region

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        If IsValidUserInput() Then
            If CheckForModifications() Then

                'if any desktop remark field was removed from the template
                Dim removeDesktopReferences As Boolean = False
                ' Answering No ends the save with nothing changed. Desktop references are only
                ' flagged here, because the mobile prompt below can still cancel the save, and
                ' removing them now would alter the on-screen groups for a save that never
                ' happens.
                If rteTemplateEditor.IsDesktopRemarkRemoved Then
                    'Make sure you do not remove any references in the Remark Groups
                    Dim remarkGroups As List(Of RemarkGroup) = Template.GetReferencingDesktopRemarkGroups

                    If remarkGroups.Count > 0 Then

                        Dim sb As New Text.StringBuilder
                        sb.AppendLine(String.Format(My.Resources.Common_ReferencingItemIntro, String.Format("{0} - {1}", Template.Name, My.Resources.frmRemarkTemplate_RemarkForDesktopClients)))

                        If remarkGroups.Count > 0 Then
                            sb.AppendLine()
                            sb.AppendLine(My.Resources.Common_ReferencingRemarkGroups)
                            For Each rg As RemarkGroup In remarkGroups
                                sb.AppendLine("- " & rg.Name)
                            Next
                        End If

                        sb.AppendLine()
                        sb.Append(My.Resources.Common_ReferencingItemQuestion)

                        ' Button2 makes No the default, so pressing Enter keeps the references and
                        ' cancels the save.
                        If MessageBox.Show(Me, sb.ToString, My.Resources.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            Exit Sub
                        Else
                            ' Removed below, once the mobile question cannot abort the save any more.
                            removeDesktopReferences = True
                        End If
                    End If

                End If

                ' Mobile references are removed as soon as the user confirms, because no later
                ' prompt can abort the save.
                If rteTemplateEditor.IsMobileRemarkRemoved Then
                    'Make sure you do not remove any references in the Remark Groups
                    Dim remarkGroups As List(Of MobileRemarkGroup) = Template.GetReferencingMobileRemarkGroups

                    If remarkGroups.Count > 0 Then

                        Dim sb As New Text.StringBuilder
                        sb.AppendLine(String.Format(My.Resources.Common_ReferencingItemIntro, String.Format("{0} - {1}", Template.Name, My.Resources.frmRemarkTemplate_RemarkForMobileClients)))

                        If remarkGroups.Count > 0 Then
                            sb.AppendLine()
                            sb.AppendLine(My.Resources.Common_ReferencingRemarkGroups)
                            For Each rg As MobileRemarkGroup In remarkGroups
                                sb.AppendLine("- " & rg.Name)
                            Next
                        End If

                        sb.AppendLine()
                        sb.Append(My.Resources.Common_ReferencingItemQuestion)

                        If MessageBox.Show(Me, sb.ToString, My.Resources.Common_ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                            Exit Sub
                        Else
                            'when the template is saved to the backend, these references will be removed automatically
                            'however, we need to update the on screen remark groups too
                            Template.RemoveMobileRemarkGroupReferences()
                        End If
                    End If
                End If

                'when the template is saved to the backend, these references will be removed automatically
                'however, we need to update the on screen remark groups too
                If removeDesktopReferences Then Template.RemoveDesktopRemarkGroupReferences()


                'update Template object with changes
                rteTemplateEditor.UpdateTemplateChanges()
                ' Setting DialogResult closes the modal form. OK tells the caller that Template
                ' now holds the edits.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                ' Ignore means the input was valid but nothing changed, so the template was left
                ' as it was.
                Me.DialogResult = Windows.Forms.DialogResult.Ignore
            End If
        End If
    End Sub


    Private Sub frmRemarkTemplate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' An application exit skips the unsaved-changes prompt entirely.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then
            ' After Save has set OK or Ignore, this branch is skipped. It only runs for closes
            ' that leave DialogResult as Cancel, such as the window's close box.
            If DialogResult = Windows.Forms.DialogResult.Cancel Then
                ' Defaults to OK so that an unchanged form closes without asking.
                Dim unsavedSelection As DialogResult = DialogResult.OK

                If CheckForModifications() Then
                    Using ufrm As New frmUnsavedChanges()
                        unsavedSelection = ufrm.ShowDialog()
                    End Using
                End If

                If unsavedSelection = DialogResult.OK Then
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Else
                    'Do not allow form to close
                    e.Cancel = True

                End If

            End If

            ' Focus goes back to the owner only when the close actually goes ahead.
            If Not e.Cancel AndAlso Me.Owner IsNot Nothing Then
                Me.Owner.Select()
            End If
        End If
    End Sub
End Class
