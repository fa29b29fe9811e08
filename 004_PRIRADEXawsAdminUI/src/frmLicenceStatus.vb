' Shows the status of each product licence in a read-only grid, one row per dictionary entry. The
' constructor stores the licences before InitializeComponent, then fills the grid. Column layout
' is restored from user settings on open and written back on closing. The grid is kept with no
' selection at all times.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Security.Licence

Public Class frmLicenceStatus

    Private ReadOnly _licences As Dictionary(Of ProductType, LicenceStatus)

    Public Sub New(licences As Dictionary(Of ProductType, LicenceStatus))
        _licences = licences
        InitializeComponent()
        SetupUI()
    End Sub

    Private Sub SetupUI()
        ' Columns are restored in the ascending Order of their saved settings.
        dgvLicences.RestoreColumnSettings(My.Settings.LicenceStatusColumnSettings.OrderBy(Function(c) c.Order))
        FillLicences()
    End Sub

    Private Sub FillLicences()
        For Each licence In _licences
            Dim newRow As New DataGridViewRow
            newRow.CreateCells(dgvLicences)

            ' Any key other than DesktopClients is labelled as mobile clients.
            newRow.Cells(clmLicenceType.Index).Value = If(licence.Key = ProductType.DesktopClients,
                                                          My.Resources.DesktopClients,
                                                          My.Resources.MobileClients)
            Select Case licence.Value
                Case LicenceStatus.Valid
                    newRow.Cells(clmLicenceStatus.Index).Value = My.Resources.TickGreen
                Case LicenceStatus.Expired
                    newRow.Cells(clmLicenceStatus.Index).Value = My.Resources.Warning
                    newRow.Cells(clmNote.Index).Value = My.Resources.frmLicenceStatus_ExpiredLicence
                Case LicenceStatus.Invalid
                    newRow.Cells(clmLicenceStatus.Index).Value = My.Resources.Warning
                    newRow.Cells(clmNote.Index).Value = My.Resources.frmLicenceStatus_InvalidLicence
                Case LicenceStatus.NotFound
                    newRow.Cells(clmLicenceStatus.Index).Value = My.Resources.NotFound
                    newRow.Cells(clmNote.Index).Value = My.Resources.frmLicenceStatus_NotExistingLicence
                ' A status outside the listed cases gets the warning icon and leaves the note
                ' empty.
                Case Else
                    newRow.Cells(clmLicenceStatus.Index).Value = My.Resources.Warning
            End Select

            ' A new Guid is the row key, so entries never share a key.
            dgvLicences.AddRow(Guid.NewGuid, newRow)
        Next

        ' Sorting and clearing the selection run once, after every row has been added.
        dgvLicences.RestoreGridSort()
        dgvLicences.ClearSelection()
    End Sub

    Private Sub SaveGridColumnSettings()
        dgvLicences.TransferColumnSettings(My.Settings.LicenceStatusColumnSettings)
        Try
            My.Settings.Save()
        Catch ex As Exception
            ' A failed save is only logged, so closing the form still goes ahead.
            Logger.Instance.Log(ex, "D418")
        End Try
    End Sub

#Region "Event Handlers"

    Private Sub dgvLicences_SelectionChanged(sender As Object, e As EventArgs) Handles dgvLicences.SelectionChanged
        ' Clearing on every change leaves no row selected.
        dgvLicences.ClearSelection()
    End Sub

    Private Sub frmLicenceStatus_Closing() Handles Me.Closing
        SaveGridColumnSettings()
    End Sub

#End Region

#Region "Types"

    Public Enum LicenceStatus
        Valid
        Expired
        Invalid
        NotFound
    End Enum

#End Region
End Class
