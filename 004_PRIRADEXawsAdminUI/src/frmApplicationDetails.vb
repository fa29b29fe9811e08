' Shows a read-only details view of one Application in two grids, one for its executables and one
' for its window titles. On load, both grids get their saved column layout back, then labels and
' rows are filled from the Application property. The titles panel is collapsed when the
' application has no titles. On closing, the grid layouts are copied back into the settings and
' saved.
Imports PRIRADEX.aws.Admin.Core

Public Class frmApplicationDetails
    ''' <summary>
    ''' Set this before the form loads; Load reads the backing field, and when it is Nothing the
    ''' labels and grids stay empty.
    ''' </summary>
    Public Property Application As Core.Application

    Private Sub frmAddressDetails_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Application)

        ' Saved column settings are applied in their stored Order; SaveGridColumnSettings writes
        ' these same settings back on closing.
        dgvExecutables.RestoreColumnSettings(My.Settings.ApplicationDetailsProcessColumnSettings.OrderBy(Function(c) c.Order))

        dgvTitles.RestoreColumnSettings(My.Settings.ApplicationDetailsWindowTitleColumnSettings.OrderBy(Function(c) c.Order))

        If _Application IsNot Nothing Then
            lblName.Text = _Application.Name
            txtDescription.Text = _Application.Description
            cbxBlockProcessTermination.Checked = _Application.BlockProcessTermination

            'Use variable to determine if additional help message should be shown below title
            Dim showUrlHelp As Boolean = False

            For Each ex As Executable In _Application.Executables.Values

                ' OrElse keeps the flag set once any executable's file name matches a supported
                ' browser name, compared case-insensitively.
                showUrlHelp = (showUrlHelp OrElse Helper.SupportedBrowserProcessNames.Any(Function(supportedBrowser) String.Compare(supportedBrowser, ex.File.Value, True) = 0))

                dgvExecutables.AddRow(ex.ID, CreateExecutableRow(ex))
            Next
            ' The saved sort is restored only after every row has been added.
            dgvExecutables.RestoreGridSort()
            dgvExecutables.ClearSelection()

            If _Application.HasTitles Then
                ' If any executable is a browser, the caption uses the resource that mentions
                ' URLs; a colon is appended either way.
                lblWindowCaptionsTitle.Text = $"{(If(showUrlHelp, My.Resources.frmApplication_TabTitle_WindowCaptionsUrls, My.Resources.frmApplication_TabTitle_WindowCaptions))}:"
                For Each t In _Application.WindowTitles.Values
                    dgvTitles.AddRow(t.ID, CreateTitleRow(t))
                Next
                dgvTitles.ClearSelection()
                dgvTitles.RestoreGridSort()
                ' The second panel is shown only when titles exist.
                SplitContainer1.Panel2Collapsed = False
            Else
                SplitContainer1.Panel2Collapsed = True
            End If
        End If

        btnClose.Select()
    End Sub

    Private Sub frmApplicationDetails_Closing() Handles Me.Closing
        SaveGridColumnSettings()
    End Sub

    Private Function CreateExecutableRow(executable As Executable) As DataGridViewRow
        Dim r As New DataGridViewRow
        ' CreateCells builds cells from this grid's columns, so the column Index lookups in
        ' EditExecutableRow address the right cells.
        r.CreateCells(dgvExecutables)
        EditExecutableRow(r, executable)
        Return r
    End Function

    Private Function EditExecutableRow(row As DataGridViewRow, executable As Executable) As DataGridViewRow
        row.Cells(clmExecutableID.Index).Value = executable.ID
        row.Cells(clmExecutableName.Index).Value = executable.File.GetCaption
        ' A Nothing path or version shows as empty text, while File and Description are read
        ' without checks.
        row.Cells(clmExecutablePath.Index).Value = If(executable.Path IsNot Nothing, executable.Path.GetCaption, "")
        row.Cells(clmExecutableMinVersion.Index).Value = If(executable.MinVersion IsNot Nothing, executable.MinVersion.ToString, "")
        row.Cells(clmExecutableMaxVersion.Index).Value = If(executable.MaxVersion IsNot Nothing, executable.MaxVersion.ToString, "")
        ' Newlines become spaces so a multi-line description stays on one grid line.
        row.Cells(clmExecutableDescription.Index).Value = executable.Description.Replace(Environment.NewLine, " ")
        Return row
    End Function

    Private Function CreateTitleRow(title As WindowTitle) As DataGridViewRow
        Dim r As New DataGridViewRow
        r.CreateCells(dgvTitles)
        EditTitleRow(r, title)
        Return r
    End Function

    Private Function EditTitleRow(row As DataGridViewRow, title As WindowTitle) As DataGridViewRow
        row.Cells(clmTitleID.Index).Value = title.ID
        row.Cells(clmTitleComparisonType.Index).Value = title.ComparisonType.GetCaption
        row.Cells(clmTitleValue.Index).Value = title.Value
        row.Cells(clmTitleDescription.Index).Value = title.Description.Replace(Environment.NewLine, " ")
        Return row
    End Function

    Private Sub SaveGridColumnSettings()
        Dim s As My.MySettings = My.Settings

        dgvExecutables.TransferColumnSettings(s.ApplicationDetailsProcessColumnSettings)

        dgvTitles.TransferColumnSettings(s.ApplicationDetailsWindowTitleColumnSettings)

        Try
            My.Settings.Save()
        Catch ex As Exception
            ' A failed save is logged and swallowed, so the form still closes.
            Logger.Instance.Log(ex, "9275")
        End Try
    End Sub
End Class
