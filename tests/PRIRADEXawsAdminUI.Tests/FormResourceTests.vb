Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' The message and group lists hosted as the main window hosts them, laid out from their .resx
''' files: each grid fills its view and shows no id or sort-value column. Dialogs read from the
''' top down, captions above their fields, with whole button texts at the bottom right.
''' </summary>
Public Class FormResourceTests
    Inherits ProgramTests

    <Fact>
    Public Sub ListsFillTheirViewAndShowOnlyDataColumns()
        Dim session = _program.Start(Of FormResourceSession)()

        Assert.Equal("RemarkList fills its view, shows no id or value column;RemarkGroupList fills its view, shows no id or value column",
                     session.Lists())
    End Sub

    <Fact>
    Public Sub DialogsReadTopDownWithTheirButtonsAtTheBottomRight()
        Dim session = _program.Start(Of FormResourceSession)()

        Assert.Equal("Text: / txtLinkText / Address: / txtLinkUri / btnSave btnCancel at the bottom right;" &
                     "Do you want to exit although some remark groups have unpublished changes? / btnSwitchToRemarkGroups btnCancel btnExit at the bottom right;" &
                     "This remark was removed while you were editing it. / Do you want to restore it with your changes, or save your changes as a new remark? / btnRestoreAndUpdate btnSaveNewRemark btnCancel at the bottom right;" &
                     "btnContinueUpdate btnCancel at the bottom right",
                     session.ReadDialogs())
    End Sub
End Class

Public Class FormResourceSession
    Inherits ProgramSession

    Public Function Lists() As String
        Dim group = RemarkGroup.CreateRemarkGroup(Guid.NewGuid())
        group.Name = "Service desk"
        RemarkGroups.List.Add(group.ID, group)
        RemarkGroups.List.Store()
        For Each reason In {"Mail server maintenance", "Network outage", "Printer exchange"}
            Dim item = Remark.CreateRemark(Guid.NewGuid(), group)
            item.Reason.Default = reason
            group.Remarks.Add(item)
        Next
        group.Remarks.Store()

        Dim remarks As New UI.RemarkList(group, UI.RemarkList.ListCategory.All)
        Dim groups As New UI.RemarkGroupList(RemarkGroups.List, MobileRemarkGroups.List)
        Return Shown(remarks, Function() remarks.dgvRemarks) & ";" & Shown(groups, Function() groups.dgvRemarkGroupsList)
    End Function

    Public Function ReadDialogs() As String
        Dim result As New List(Of String)
        Using hyperlink = Dialogs.Shown(New UI.frmHyperlink())
            result.Add(Reading(hyperlink, hyperlink.Label1, hyperlink.txtLinkText, hyperlink.Label2, hyperlink.txtLinkUri, hyperlink.btnSave, hyperlink.btnCancel))
        End Using
        Using exitDialog = Dialogs.Shown(New UI.frmExit())
            result.Add(Reading(exitDialog, exitDialog.lblDescription, exitDialog.btnSwitchToRemarkGroups, exitDialog.btnCancel, exitDialog.btnExit))
        End Using
        Using removed = Dialogs.Shown(New UI.frmSaveRemovedRemark())
            result.Add(Reading(removed, removed.lblIntro, removed.lblOutro, removed.btnRestoreAndUpdate, removed.btnSaveNewRemark, removed.btnCancel))
        End Using
        ' Its Load sizes the client columns, which the .resx gives.
        Using update = Dialogs.Shown(New UI.frmUpdateDetected(ApplicationSettings.TenantPath))
            result.Add(Reading(update, update.btnContinueUpdate, update.btnCancel))
        End Using
        Return String.Join(";", result)
    End Function

    ''' <summary>
    ''' The controls from the top down, those on one line side by side, labels by their text, a
    ''' button whose text does not fit marked cut; and whether the last one ends at the bottom right.
    ''' </summary>
    Private Shared Function Reading(dialog As Form, ParamArray controls As Control()) As String
        Dim placed = controls.Select(Function(c) New With {.Control = c, .Bounds = dialog.RectangleToClient(c.RectangleToScreen(c.ClientRectangle))}).
                              OrderBy(Function(c) c.Bounds.Top \ 8).ThenBy(Function(c) c.Bounds.Left).ToList()
        Dim lines = placed.GroupBy(Function(c) c.Bounds.Top \ 8).Select(Function(line) String.Join(" ", line.Select(
            Function(c) If(TypeOf c.Control Is Label, c.Control.Text, c.Control.Name) &
                        If(TypeOf c.Control Is Button AndAlso TextRenderer.MeasureText(c.Control.Text, c.Control.Font).Width > c.Control.Width, " (cut)", ""))))
        Dim last = placed.Last().Bounds
        Return String.Join(" / ", lines) & If(dialog.ClientSize.Width - last.Right < 24 AndAlso dialog.ClientSize.Height - last.Bottom < 24, " at the bottom right", $" ending at {last.Right},{last.Bottom} in {dialog.ClientSize}")
    End Function

    ''' <summary>
    ''' Whether the grid takes the view's width and all of its height but a header and a footer
    ''' line, and the id and sort-value columns it shows.
    ''' </summary>
    Private Shared Function Shown(view As UI.ContentBase, grid As Func(Of DataGridView)) As String
        Dim container As New TestContainer
        container.Show(view)
        Dim fills = grid().Width >= view.ClientSize.Width - 24 AndAlso grid().Height >= view.ClientSize.Height - 100
        Dim columns = grid().Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible AndAlso (c.Name.EndsWith("ID") OrElse c.Name.EndsWith("Value"))).Select(Function(c) c.Name).ToList()
        Dim result = view.GetType().Name & If(fills, " fills its view", $" is {grid().Size} in {view.ClientSize}") &
                     If(columns.Any(), ", shows " & String.Join(" ", columns), ", shows no id or value column")
        container.Close()
        Return result
    End Function
End Class
