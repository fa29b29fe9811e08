Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' The message and group lists hosted as the main window hosts them, laid out from their .resx
''' files: each grid fills its view and shows no id or sort-value column.
''' </summary>
Public Class FormResourceTests
    Inherits ProgramTests

    <Fact>
    Public Sub ListsFillTheirViewAndShowOnlyDataColumns()
        Dim session = _program.Start(Of FormResourceSession)()

        Assert.Equal("RemarkList fills its view, shows no id or value column;RemarkGroupList fills its view, shows no id or value column",
                     session.Lists())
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
