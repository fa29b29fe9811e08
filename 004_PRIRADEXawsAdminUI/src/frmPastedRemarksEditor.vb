' Shows a list of pasted remarks, each a Remark or a MobileRemark, in a grid and lets the user
' open any one in its own edit dialog before the caller reads the list back through Remarks. The
' constructor copies the remarks and stores the mode, then SetupUI sets the texts, restores the
' saved column layout and fills the grid through FillRemarksList, CreateRemarkRow and
' EditRemarkRow. Each row's Tag holds its remark object, which EditRemark and the CellFormatting
' handler read back. Column layout is written to user settings on Closing, and FormClosing asks
' for confirmation before a cancel goes through.
Imports PRIRADEX.Utils.UI
Imports PRIRADEX.aws.Admin.Core

Public Class frmPastedRemarksEditor

#Region " Types "

    Public Enum EditMode
        ConvertMessages
        CopyMobileMessagesToOtherRemarkGroup
    End Enum

#End Region

#Region " Form Variables "

    Private _editMode As EditMode
    ''' <summary>
    ''' Holds the remarks passed to the constructor; the reference is fixed, but its items are not
    ''' protected from callers of Remarks.
    ''' </summary>
    Private ReadOnly _remarks As List(Of RemarkBase)

    Friend ReadOnly Property Remarks As List(Of RemarkBase)
        Get
            Return Me._remarks
        End Get
    End Property

#End Region

#Region " Constructors "

    Public Sub New(editMode As EditMode, remarks As IEnumerable(Of RemarkBase))
        MyBase.New()
        ' Copying into a new List fixes the count that SetupUI uses for singular or plural texts.
        ' Both fields are set before InitializeComponent and SetupUI, which read them.
        Me._remarks = New List(Of RemarkBase)(remarks)
        Me._editMode = editMode
        '
        ' This call is required by the designer.
        '
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SetupUI()
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Texts are chosen first, then the saved column settings are restored before rows are added,
    ''' so the restored layout and sort apply to the filled grid.
    ''' </summary>
    Private Sub SetupUI()
        ' Set the icon to the topbar and to the taskbar.
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.RemarkTypeGeneral)

        ' General textsetup
        Select Case Me._editMode
            Case EditMode.ConvertMessages
                Me.Text = My.Resources.frmPastedRemarksEditor_ConvertRemarks_Title
                ' Only a count above one gives plural texts, so 3 remarks get the plural caption
                ' and InsertMessages button, while 1 or 0 get the singular ones.
                If Me._remarks.Count > 1 Then
                    Me.lblCaption.Text = My.Resources.frmPastedRemarksEditor_Intro_ConvertRemarks_Plural
                    Me.btnApply.Text = My.Resources.frmPastedRemarksEditor_InsertMessages
                Else
                    Me.lblCaption.Text = My.Resources.frmPastedRemarksEditor_Intro_ConvertRemarks_Singular
                    Me.btnApply.Text = My.Resources.frmPastedRemarksEditor_InsertMessage
                End If
            Case EditMode.CopyMobileMessagesToOtherRemarkGroup
                ' In this mode the window title is the InsertMessages text whatever the count.
                Me.Text = My.Resources.frmPastedRemarksEditor_InsertMessages
                If Me._remarks.Count > 1 Then
                    Me.lblCaption.Text = My.Resources.frmPastedRemarksEditor_Intro_CopyMobileRemarksToOtherRemarkGroup_Plural
                    Me.btnApply.Text = My.Resources.frmPastedRemarksEditor_InsertMessages
                Else
                    Me.lblCaption.Text = My.Resources.frmPastedRemarksEditor_Intro_CopyMobileRemarksToOtherRemarkGroup_Singular
                    Me.btnApply.Text = My.Resources.frmPastedRemarksEditor_InsertMessage
                End If
        End Select

        ' Restore the columnsettings.
        Me.dgvRemarks.RestoreColumnSettings(My.Settings.PastedRemarksEditorColumnSettings.OrderBy(Function(c) c.Order))

        ' Fill list
        Me.FillRemarksList()
    End Sub

    Private Sub FillRemarksList()
        ' Rows are added in list order, and RestoreGridSort then reorders them by the grid's
        ' current sort.
        For Each remark In Me._remarks
            Me.CreateRemarkRow(remark)
        Next

        ' Re-sort the rows.
        Me.dgvRemarks.RestoreGridSort()
    End Sub

    Private Sub CreateRemarkRow(remark As RemarkBase)
        Dim row = New DataGridViewRow()
        ' CreateCells gives the row one cell per grid column, so EditRemarkRow can address cells
        ' by each column's Index.
        row.CreateCells(Me.dgvRemarks)
        EditRemarkRow(row, remark)
        Me.dgvRemarks.AddRow(remark.Id, row)
    End Sub

    ''' <summary>
    ''' Serves both new rows and rows rewritten after an edit, overwriting every cell it sets. Any
    ''' type other than Remark or MobileRemark throws NotImplementedException, naming the type,
    ''' after the ID, reason and type cells are already set.
    ''' </summary>
    Private Sub EditRemarkRow(row As DataGridViewRow, remark As RemarkBase)
        row.Cells(Me.clmID.Index).Value = remark.Id
        row.Cells(Me.clmReason.Index).Value = remark.Reason.Default

        ' Set typeicon.
        Dim typeImage = remark.Type.GetTypeImage()
        row.Cells(Me.clmRemarkType.Index).Value = typeImage.Icon
        row.Cells(Me.clmRemarkType.Index).ToolTipText = typeImage.ToolTip
        ' The type's SortIndex goes into its own column beside the icon cell.
        row.Cells(Me.clmRemarkTypeValue.Index).Value = typeImage.SortIndex

        If TypeOf remark Is Remark Then
            Dim r = DirectCast(remark, Remark)

            ' Setup content rendering conditions.
            row.Tag = r

            ' Start time
            Dim starttimeCell = row.Cells(Me.clmStartTime.Index)
            ' Setting ValueType to Date keeps the cell typed as a date; CellFormatting only
            ' rewrites values that are Date.
            starttimeCell.ValueType = GetType(Date)
            starttimeCell.Value = r.StartTime

            ' EndTime
            Dim endtimeCell = row.Cells(Me.clmEndTime.Index)
            endtimeCell.ValueType = GetType(Date)
            ' The cell shows CurrentEndTime, while the resolve-message indicator in CellFormatting
            ' compares against EndTime.
            endtimeCell.Value = r.CurrentEndTime
        ElseIf TypeOf remark Is MobileRemark Then
            Dim r = DirectCast(remark, MobileRemark)

            ' Setup content rendering conditions.
            row.Tag = r

            ' Start time
            Dim starttimeCell = row.Cells(Me.clmStartTime.Index)
            starttimeCell.ValueType = GetType(Date)
            starttimeCell.Value = r.StartTime

            ' EndTime
            Dim endtimeCell = row.Cells(Me.clmEndTime.Index)
            endtimeCell.ValueType = GetType(Date)
            endtimeCell.Value = r.CurrentEndTime
        Else
            Throw New NotImplementedException(remark.Type.ToString)
        End If
    End Sub

    Private Sub EditRemark()
        ' Reads the remark from the first selected row's Tag; the menu entry is only enabled when
        ' exactly one row is selected.
        Dim remark = Me.dgvRemarks.SelectedRows(0).Tag

        If TypeOf remark Is Remark Then
            Dim r = DirectCast(remark, Remark)

            ' On OK, the row is rewritten from frmEdit.Remark and the grid re-sorted, since edited
            ' times or type can move the row.
            Dim frmEdit As New frmRemark(r, RemarkEditOptions.IsPastedRemarkEdit)
            frmEdit.ShowDialog(Me)

            If frmEdit.DialogResult = System.Windows.Forms.DialogResult.OK Then
                Me.EditRemarkRow(dgvRemarks.SelectedRows(0), frmEdit.Remark)

                ' Re-sort the rows.
                Me.dgvRemarks.RestoreGridSort()
            End If
        ElseIf TypeOf remark Is MobileRemark Then
            Dim r = DirectCast(remark, MobileRemark)

            Dim frmEdit As New frmMobileRemark(r, RemarkEditOptions.IsPastedRemarkEdit)
            frmEdit.ShowDialog(Me)

            If frmEdit.DialogResult = System.Windows.Forms.DialogResult.OK Then
                Me.EditRemarkRow(dgvRemarks.SelectedRows(0), frmEdit.Remark)

                ' Re-sort the rows.
                Me.dgvRemarks.RestoreGridSort()
            End If
        Else
            Throw New NotImplementedException(DirectCast(remark, RemarkBase).Type.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Copies the grid's current column layout into user settings and saves it. A save failure is
    ''' logged with its code and not rethrown, so closing carries on.
    ''' </summary>
    Private Sub SaveColumnSettings()
        Me.dgvRemarks.TransferColumnSettings(My.Settings.PastedRemarksEditorColumnSettings)

        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "2375")
        End Try
    End Sub

#End Region

#Region " Form Event Handlers "

    ''' <summary>
    ''' Runs whenever the form raises Closing, so the layout is saved on each close attempt.
    ''' </summary>
    Private Sub frmPastedRemarksEditor_Closing() Handles Me.Closing
        Me.SaveColumnSettings()
    End Sub

    Private Sub dgvRemarks_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRemarks.SelectionChanged
        Me.tmiEditRemark.Enabled = Me.dgvRemarks.SelectedRows.Count = 1
    End Sub

    ''' <summary>
    ''' Only the displayed value changes; the cells keep their Date values.
    ''' </summary>
    Private Sub dgvRemarks_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles dgvRemarks.CellFormatting
        If e.ColumnIndex = Me.clmStartTime.Index Then
            If TypeOf e.Value Is Date Then
                e.Value = DirectCast(e.Value, Date).ToLiteralDateTime(True, "d")
            End If
        ElseIf e.ColumnIndex = Me.clmEndTime.Index Then
            If TypeOf e.Value Is Date Then
                Dim sb = New Text.StringBuilder()
                sb.Append(DirectCast(e.Value, Date).ToLiteralDateTime(True, "d"))

                Dim tagItem = Me.dgvRemarks.Rows(e.RowIndex).Tag
                If TypeOf tagItem Is Remark Then
                    Dim remark = DirectCast(Me.dgvRemarks.Rows(e.RowIndex).Tag, Remark)
                    ' Appends the indicator only when a resolve message exists, its start time is
                    ' a specific date, and that date is before EndTime. For example, EndTime 18:00
                    ' with a specific-date resolve message at 15:00 shows the end time plus the
                    ' indicator; at 18:00 or later, or with another time type, nothing is added.
                    If remark.ResolveMessage IsNot Nothing AndAlso
                       remark.ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate AndAlso
                       remark.ResolveMessage.StartTime.Value < remark.EndTime Then

                        sb.Append(String.Format(" ({0})", My.Resources.RemarkList_EndTime_ResolveMessageIndicator))
                    End If
                ElseIf TypeOf tagItem Is MobileRemark Then
                    Dim remark = DirectCast(Me.dgvRemarks.Rows(e.RowIndex).Tag, MobileRemark)
                    If remark.ResolveMessage IsNot Nothing AndAlso
                       remark.ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate AndAlso
                       remark.ResolveMessage.StartTime.Value < remark.EndTime Then

                        sb.Append(String.Format(" ({0})", My.Resources.RemarkList_EndTime_ResolveMessageIndicator))
                    End If
                Else
                    ' Any other tag type throws, naming its type.
                    Throw New NotImplementedException(DirectCast(tagItem, RemarkBase).Type.ToString)
                End If

                e.Value = sb.ToString()
            End If
        End If
    End Sub

    Private Sub dgvSubscribedCategories_ItemSelectionRequest(sender As Object, e As EventArgs) Handles dgvRemarks.ItemSelectionRequest
        Me.EditRemark()
    End Sub

    Private Sub tmiEditRemark_Click(sender As Object, e As EventArgs) Handles tmiEditRemark.Click
        Me.EditRemark()
    End Sub

    Private Sub frmConvertedRemarksEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Confirmation is skipped when the application itself is exiting.
        If e.CloseReason <> System.Windows.Forms.CloseReason.ApplicationExitCall Then
            ' Only a Cancel result is confirmed, which includes closing from the title bar; an OK
            ' result closes without asking.
            If Me.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                ' Ask if the user really wants to exit.
                Dim frmConfirm = New frmEntryConfirmation(My.Resources.frmPastedRemarksEditor_CancelQuestion, My.Resources.Common_CancelInsert, My.Resources.Common_CancelInsert, My.Resources.QuestionmarkBlue, Nothing)
                If frmConfirm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    ' Great, exit it is.
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                Else
                    ' OK, stay
                    e.Cancel = True
                End If
            End If

            If Not e.Cancel Then
                ' Once the close goes ahead, focus returns to the owning form.
                If Me.Owner IsNot Nothing Then Me.Owner.Select()
            End If
        End If
    End Sub

#End Region

End Class
