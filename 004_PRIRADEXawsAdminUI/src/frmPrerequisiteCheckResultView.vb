' Shows the remark groups that failed a publication prerequisite check in a grid, one row per
' result entry, and shows pass or fail icons for the selected row's individual checks. The
' constructor builds everything once. It sets the icon and restores the saved column layout before
' adding rows, and each row keeps its result entry in its Tag. When the selection changes, that
' Tag is read back to fill the detail panel, whose layout differs for plain and mobile entries.
' The column layout is written back to user settings when the form closes.
Imports System.Drawing.Drawing2D
Imports PRIRADEX.aws.Admin.Core

Public Class frmPrerequisiteCheckResultView

#Region "Constructors"

    ''' <summary>
    ''' The order matters here. InitializeComponent must create the grid and its columns before
    ''' SetupUI restores column settings and FillCheckResult builds cells from those columns.
    ''' </summary>
    Public Sub New(checkResult As PublicationPrerequisiteChecker.PrerequisiteCheckResult)

        MyBase.New()
        InitializeComponent()
        SetupUI()
        FillCheckResult(checkResult)

    End Sub

#End Region
#Region "Methods"

    ''' <summary>
    ''' The saved column settings are applied sorted by their Order value, so the stored sequence
    ''' decides how the columns are arranged.
    ''' </summary>
    Private Sub SetupUI()

        'Setup icon
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.NoteExport)

        'Restore column size settings
        Me.dgvRegistrationOptions.RestoreColumnSettings(My.Settings.PublicationPrerequisiteCheckerRegistrationOptionColumnSettings.OrderBy(Function(c) c.Order))

    End Sub

    ''' <summary>
    ''' Both lists feed the same grid. Plain entries are added first, then mobile entries, and each
    ''' row is added under its remark group's ID.
    ''' </summary>
    Private Sub FillCheckResult(checkResult As PublicationPrerequisiteChecker.PrerequisiteCheckResult)

        'Add non-mobile remark groups
        For Each result As PublicationPrerequisiteChecker.PrerequisiteCheckResultEntry In checkResult.ProblematicRemarkGroups

            'Create a new row from remark group
            Dim row As DataGridViewRow = CreateRemarkGroupRow(result)

            'Add the row to the grid
            Me.dgvRegistrationOptions.AddRow(result.RemarkGroup.ID, row)

        Next

        'Add mobile remark groups
        For Each result As PublicationPrerequisiteChecker.MobilePrerequisiteCheckResultEntry In checkResult.ProblematicMobileRemarkGroups

            'Create a new row from remark group
            Dim row As DataGridViewRow = CreateMobileRemarkGroupRow(result)

            'Add the row to the grid
            Me.dgvRegistrationOptions.AddRow(result.RemarkGroup.ID, row)

        Next

    End Sub

#Region "Grid commands"

    ''' <summary>
    ''' The Tag holds the whole entry rather than just the remark group, so ShowRowDetails can later
    ''' tell plain and mobile entries apart by their type.
    ''' </summary>
    Private Function CreateRemarkGroupRow(prerequisiteCheckResultEntry As PublicationPrerequisiteChecker.PrerequisiteCheckResultEntry) As DataGridViewRow

        'Create a new row from remark group
        Dim row As New DataGridViewRow()
        ' CreateCells uses the grid as a template, giving the row one cell per grid column, so the
        ' column Index lookups in EditRemarkGroupRow find a matching cell.
        row.CreateCells(Me.dgvRegistrationOptions)
        row.Tag = prerequisiteCheckResultEntry

        'Fill row content
        EditRemarkGroupRow(row, prerequisiteCheckResultEntry.RemarkGroup)

        Return row

    End Function

    ''' <summary>
    ''' This matches CreateRemarkGroupRow except for the type stored in the Tag, and that type is
    ''' what selects the mobile detail layout.
    ''' </summary>
    Private Function CreateMobileRemarkGroupRow(mobilePrerequisiteCheckResultEntry As PublicationPrerequisiteChecker.MobilePrerequisiteCheckResultEntry) As DataGridViewRow

        'Create a new row from remark group
        Dim row As New DataGridViewRow()
        row.CreateCells(Me.dgvRegistrationOptions)
        row.Tag = mobilePrerequisiteCheckResultEntry

        'Fill row content
        EditRemarkGroupRow(row, mobilePrerequisiteCheckResultEntry.RemarkGroup)

        Return row

    End Function

    ''' <summary>
    ''' Both entry types share this method because it only needs the RemarkGroupBase.
    ''' </summary>
    Private Sub EditRemarkGroupRow(row As DataGridViewRow, remarkGroup As Core.RemarkGroupBase)

        'Set group name
        row.Cells(Me.clmRemarkGroupName.Index).Value = remarkGroup.Name

        'Set group type icon
        Dim typeImage As IconContainer = remarkGroup.GetTypeImage()
        ' The icon column only shows a picture and tooltip, while the separate type value column
        ' stores the SortIndex as a numeric key for ordering groups by type.
        row.Cells(Me.clmRemarkGroupType.Index).Value = typeImage.Icon
        row.Cells(Me.clmRemarkGroupType.Index).ToolTipText = typeImage.ToolTip

        'Set group type value
        row.Cells(Me.clmRemarkGroupTypeValue.Index).Value = typeImage.SortIndex

    End Sub

    ''' <summary>
    ''' Select Case True runs the first Case whose TypeOf test holds. A Tag of any other type, or
    ''' Nothing, matches neither case and leaves the panel unchanged.
    ''' </summary>
    Private Sub ShowRowDetails(row As DataGridViewRow)

        Select Case True
            Case TypeOf row.Tag Is PublicationPrerequisiteChecker.PrerequisiteCheckResultEntry

                Dim checkResultEntry As PublicationPrerequisiteChecker.PrerequisiteCheckResultEntry = DirectCast(row.Tag, PublicationPrerequisiteChecker.PrerequisiteCheckResultEntry)

                ' A true HasMissingEndpoints shows the Exclude icon with the not-fulfilled
                ' tooltip, and a false one shows Include with the fulfilled tooltip. The other
                ' checks below follow the same mapping.
                Me.pbxHasEndpoints.Image = If(checkResultEntry.HasMissingEndpoints, My.Resources.Exclude, My.Resources.Include)
                Me.ToolTipProvider.SetToolTip(Me.pbxHasEndpoints, If(checkResultEntry.HasMissingEndpoints, My.Resources.Common_Message_PrerequisiteNotFulfilled, My.Resources.Common_Message_PrerequisiteFulfilled))

                ' Plain entries have only the endpoint check, so the other three check rows are
                ' hidden. The mobile case has to make them visible again, because the panel keeps
                ' its state between selections.
                Me.tlpHasRegistrationOptions.Visible = False
                Me.tlpHasNoUnverifiedDomains.Visible = False
                Me.tlpHasOnlyWebEndpoints.Visible = False

            Case TypeOf row.Tag Is PublicationPrerequisiteChecker.MobilePrerequisiteCheckResultEntry

                Dim checkResultEntry As PublicationPrerequisiteChecker.MobilePrerequisiteCheckResultEntry = DirectCast(row.Tag, PublicationPrerequisiteChecker.MobilePrerequisiteCheckResultEntry)

                Me.pbxHasEndpoints.Image = If(checkResultEntry.HasMissingEndpoints, My.Resources.Exclude, My.Resources.Include)
                Me.ToolTipProvider.SetToolTip(Me.pbxHasEndpoints, If(checkResultEntry.HasMissingEndpoints, My.Resources.Common_Message_PrerequisiteNotFulfilled, My.Resources.Common_Message_PrerequisiteFulfilled))

                Me.pbxHasRegistrationOptions.Image = If(checkResultEntry.HasMissingRegistrationOptions, My.Resources.Exclude, My.Resources.Include)
                Me.ToolTipProvider.SetToolTip(Me.pbxHasRegistrationOptions, If(checkResultEntry.HasMissingRegistrationOptions, My.Resources.Common_Message_PrerequisiteNotFulfilled, My.Resources.Common_Message_PrerequisiteFulfilled))

                Me.pbxHasNoUnverifiedDomains.Image = If(checkResultEntry.HasUnverifiedDomains, My.Resources.Exclude, My.Resources.Include)
                Me.ToolTipProvider.SetToolTip(Me.pbxHasNoUnverifiedDomains, If(checkResultEntry.HasUnverifiedDomains, My.Resources.Common_Message_PrerequisiteNotFulfilled, My.Resources.Common_Message_PrerequisiteFulfilled))

                ' A true HasOnlyWebEndpoints counts as not fulfilled. The label text is built by
                ' inserting the default output format name into the message resource.
                Me.pbxHasOnlyWebEndpoints.Image = If(checkResultEntry.HasOnlyWebEndpoints, My.Resources.Exclude, My.Resources.Include)
                Me.ToolTipProvider.SetToolTip(Me.pbxHasOnlyWebEndpoints, If(checkResultEntry.HasOnlyWebEndpoints, My.Resources.Common_Message_PrerequisiteNotFulfilled, My.Resources.Common_Message_PrerequisiteFulfilled))
                Me.lblHasOnlyWebEndpoints.Text = String.Format(My.Resources.frmPrerequisiteCheckResultView_ErrorEndpointWithDefaultOutputFormatMissing, My.Resources.Endpoint_OutputFormat_Default)

                Me.tlpHasRegistrationOptions.Visible = True
                Me.tlpHasNoUnverifiedDomains.Visible = True
                Me.tlpHasOnlyWebEndpoints.Visible = True

        End Select

    End Sub

    ''' <summary>
    ''' The grid's column layout is copied into the settings object before saving. A failed save is
    ''' logged and swallowed, so it does not stop the form from closing.
    ''' </summary>
    Private Sub SaveGridColumnSettings()

        Me.dgvRegistrationOptions.TransferColumnSettings(My.Settings.PublicationPrerequisiteCheckerRegistrationOptionColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            Logger.Instance.Log(ex, "F51C")
        End Try

    End Sub

#End Region

#End Region
#Region "Events"

    Private Sub dgvRegistrationOptions_SelectionChanged(sender As Object, e As EventArgs) Handles dgvRegistrationOptions.SelectionChanged

        ' Details appear only when exactly one row is selected. With no selection or several
        ' selected rows, the panel is hidden.
        If Me.dgvRegistrationOptions.SelectedRows.Count = 1 Then

            'Get selected row
            Dim selectedRow As DataGridViewRow = Me.dgvRegistrationOptions.SelectedRows(0)

            'Show check result
            ShowRowDetails(selectedRow)

            Me.tlpDetails.Visible = True

        Else : Me.tlpDetails.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Because this handles Closing, the column layout is saved every time the form closes.
    ''' </summary>
    Private Sub frmPrerequisiteCheckResultView_Closing() Handles Me.Closing

        SaveGridColumnSettings()

    End Sub

#End Region

End Class
