Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Export.RemarkGroup
Imports PRIRADEX.aws.Admin.Core.Export.RemarkGroup.Excel

Namespace Dialogs.Export

    ''' <summary>
    ''' Exports the remarks of the current list filter of a desktop message group to an Excel file
    ''' (Core ExcelFileExport, which needs Excel installed). The captions come from the
    ''' RemarkGroupExport_* resources; Cancel during the export stops it.
    ''' </summary>
    Public Class frmRemarkGroupExport

        Private ReadOnly _remarks As List(Of Remark)
        Private ReadOnly _remarkGroup As RemarkGroup
        Private ReadOnly _filterName As String
        ''' <summary>
        ''' Set only by Form_FormClosing during an export; the exporter reads it through
        ''' IsCancelRequested, and after Export returns it decides between the canceled status and
        ''' the completion message.
        ''' </summary>
        Private _cancelRequested As Boolean
        ''' <summary>
        ''' True only from the start of the export until its Finally block; Form_FormClosing uses it
        ''' to turn a close attempt into a cancel request.
        ''' </summary>
        Private _isExporting As Boolean

        Public Sub New(remarks As List(Of Remark), remarkGroup As RemarkGroup, filterName As String)
            InitializeComponent()
            _remarks = remarks
            _remarkGroup = remarkGroup
            _filterName = filterName
            Me.Text = $"{remarkGroup.Name} - {filterName}"
            lblStatus.Text = String.Format(My.Resources.Common_ListCount, remarks.Count)
        End Sub

        ''' <summary>
        ''' Handed to the exporter as its cancel check, since the export runs on the UI thread;
        ''' DoEvents processes pending window messages so that a close attempt can reach
        ''' Form_FormClosing and set the flag while the export is running.
        ''' </summary>
        Private Function IsCancelRequested() As Boolean
            System.Windows.Forms.Application.DoEvents()
            Return _cancelRequested
        End Function

        ''' <summary>
        ''' Column captions for the sheet; Enabled and Applications are fixed English text, while
        ''' every other caption comes from the resources.
        ''' </summary>
        Private Shared Function CreateCaptions() As IRemarkGroupExport.Resources
            Return New IRemarkGroupExport.Resources With {
                .Reason = My.Resources.RemarkGroupExport_ColumnReason,
                .StartTime = My.Resources.RemarkGroupExport_ColumnStartTime,
                .EndTime = My.Resources.RemarkGroupExport_ColumnEndTime,
                .PresentationType = My.Resources.RemarkGroupExport_ColumnPresentationType,
                .Enabled = "Enabled",
                .Type = My.Resources.RemarkGroupExport_ColumnType,
                .Applications = "Applications",
                .Message = My.Resources.RemarkGroupExport_ColumnMessage,
                .Notice = My.Resources.RemarkGroupExport_ColumnNotice,
                .Affected = My.Resources.RemarkGroupExport_ColumnAffected,
                .Displayed = My.Resources.RemarkGroupExport_ColumnDisplayed,
                .Read = My.Resources.RemarkGroupExport_ColumnRead,
                .CreatedBy = My.Resources.RemarkGroupExport_ColumnCreatedBy,
                .CreatedAt = My.Resources.RemarkGroupExport_ColumnCreatedAt,
                .ModifiedBy = My.Resources.RemarkGroupExport_ColumnModifiedBy,
                .ModifiedAt = My.Resources.RemarkGroupExport_ColumnModifiedAt,
                .ExternalId = My.Resources.Common_ExternalId,
                .Origin = My.Resources.Common_Origin,
                .Tags = My.Resources.Common_Tags,
                .ContentType = My.Resources.Common_ContentType}
        End Function

        Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
            Dim path As String
            ' The suggested name joins the group name and the filter name, so group "Ops" with
            ' filter "Active" gives "Ops - Active.xlsx"; leaving the dialog with anything but OK
            ' returns before any state changes.
            Using dlg As New SaveFileDialog With {.Filter = "Excel (*.xlsx)|*.xlsx", .FileName = $"{_remarkGroup.Name} - {_filterName}.xlsx"}
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
                path = dlg.FileName
            End Using

            ' The button stays disabled because DoEvents keeps handling clicks during the export
            ' and could otherwise start a second one; the marquee style shows activity without a
            ' known amount of progress.
            btnExport.Enabled = False
            _isExporting = True
            pgbProgress.Style = ProgressBarStyle.Marquee
            Try
                Dim exporter As New ExcelFileExport(path, AddressOf IsCancelRequested)
                ' The export runs synchronously, using the current UI culture and the local time
                ' zone; the presentation, type and content type labels are fixed English text.
                exporter.Export(_remarks, _remarkGroup, CultureInfo.CurrentUICulture, TimeZoneInfo.Local, CreateCaptions(),
                                New IRemarkGroupExport.PresentationType With {.Fullscreen = "Fullscreen", .Insertion = "Insertion", .Silent = "Silent"},
                                New IRemarkGroupExport.RemarkType With {.General = "General", .ApplicationSpecific = "Application specific"},
                                New IRemarkGroupExport.RemarkContentType With {.Default = "Default", .Information = "Information", .Incident = "Incident", .Change = "Change", .Alarm = "Alarm"})
                ' A canceled export leaves the form open with a status text; only a completed one
                ' sets DialogResult to OK.
                If _cancelRequested Then
                    lblStatus.Text = My.Resources.RemarkGroupExport_Canceled
                Else
                    MessageBox.Show(Me, My.Resources.Common_ExportCompleted, My.Resources.Common_ExportCompletedTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.DialogResult = DialogResult.OK
                End If
            Catch ex As Exception
                ' A failure is logged and shown, and the form stays open so the export can be
                ' tried again.
                Logger.Instance.Log(ex, "E1C7")
                PRIRADEX.Utils.UI.Forms.ErrorDialog.ShowError(Me, ex)
            Finally
                ' Runs after completion, cancellation or failure alike, so closing works normally
                ' again and the button is re-enabled.
                _isExporting = False
                pgbProgress.Style = ProgressBarStyle.Blocks
                btnExport.Enabled = True
            End Try
        End Sub

        Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' Closing during the export only asks it to stop; the form closes once it has.
            If _isExporting Then
                _cancelRequested = True
                e.Cancel = True
            End If
        End Sub

    End Class

End Namespace
