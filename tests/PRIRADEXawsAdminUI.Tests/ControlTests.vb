Imports PRIRADEX.aws.Admin.UI
Imports Xunit

''' <summary>
''' The search box that filters every list, the tab control of the message editors whose
''' optional tabs are hidden and shown again, and the text box that masks a password.
''' </summary>
Public Class ControlTests

    <Fact>
    Public Sub SearchBoxRunsOnEnterAndAFilterAlsoOnClearing()
        ' IsFilter is what makes clearing the text run the search; the box in the next test is
        ' left without it.
        Using box As New SearchBox With {.IsFilter = True}
            Dim executed = 0
            Dim cleared = 0
            AddHandler box.Executed, Sub() executed += 1
            AddHandler box.Cleared, Sub() cleared += 1

            box.Text = "mail"
            box.PerformSearch()
            Assert.Equal(1, executed)

            ' Clearing a filter shows every row again.
            box.Text = String.Empty
            ' Only the Text assignment happened since the first search, so it alone raised
            ' Executed the second time and Cleared the first time, with no second PerformSearch
            ' call.
            Assert.Equal(2, executed)
            Assert.Equal(1, cleared)
        End Using
    End Sub

    ''' <summary>
    ''' An empty text is not searched by default: PerformSearch raises nothing until
    ''' AllowEmptySearch is set, after which the same call raises Executed once.
    ''' </summary>
    <Fact>
    Public Sub SearchBoxIgnoresAnEmptySearchUnlessAllowed()
        Using box As New SearchBox
            Dim executed = 0
            AddHandler box.Executed, Sub() executed += 1

            box.PerformSearch()
            Assert.Equal(0, executed)

            box.AllowEmptySearch = True
            box.PerformSearch()
            Assert.Equal(1, executed)
        End Using
    End Sub

    ''' <summary>
    ''' Hiding the middle page leaves a tab hidden, which with ShowAddButtonIfNotAllTabsAreVisible
    ''' brings up the add button; showing it again must put it back between Common and Restrictions,
    ''' not at the end, and remove the button.
    ''' </summary>
    <Fact>
    Public Sub HiddenTabReturnsToItsDesignedPlaceAndTheAddButtonFollows()
        Using form As New Windows.Forms.Form, tabs As New CustomTabControl With {.ShowAddButtonIfNotAllTabsAreVisible = True}
            Dim common As New Windows.Forms.TabPage("Common") With {.Name = "tabCommon"}
            Dim warning As New Windows.Forms.TabPage("Warning") With {.Name = "tabWarning"}
            Dim restrictions As New Windows.Forms.TabPage("Restrictions") With {.Name = "tabRestrictions"}
            tabs.TabPages.AddRange({common, warning, restrictions})
            form.Controls.Add(tabs)
            form.Show()

            tabs.HideTab(warning)
            Assert.False(tabs.IsTabVisible(warning))
            Assert.True(tabs.IsAddButtonVisible)

            tabs.ShowTab(warning)
            Assert.Equal({"tabCommon", "tabWarning", "tabRestrictions"}, tabs.TabPages.Cast(Of Windows.Forms.TabPage).Select(Function(t) t.Name).ToArray())
            Assert.False(tabs.IsAddButtonVisible)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingATabIsCancelledByItsHandlerAndRefusedWithoutCloser()
        Using form As New Windows.Forms.Form, tabs As New CustomTabControl
            ' The closer is on for every page except those whose Name is listed, so tabCommon at
            ' index 0 cannot be closed while tabWarning at index 1 can.
            tabs.DisplayStyleProvider.ShowTabCloser = True
            tabs.DisplayStyleProvider.TabPagesWithoutCloser = {"tabCommon"}
            Dim common As New Windows.Forms.TabPage("Common") With {.Name = "tabCommon"}
            Dim warning As New Windows.Forms.TabPage("Warning") With {.Name = "tabWarning"}
            tabs.TabPages.AddRange({common, warning})
            form.Controls.Add(tabs)
            form.Show()

            Assert.False(tabs.CanTabBeClosed(0))
            Dim cancel = True
            ' The handler reads cancel when the event fires, so setting it to False below lets the
            ' next CloseTab go through.
            AddHandler tabs.TabClosing, Sub(sender, e) e.Cancel = cancel
            tabs.CloseTab(1)
            Assert.True(tabs.IsTabVisible(warning))

            cancel = False
            tabs.CloseTab(1)
            Assert.False(tabs.IsTabVisible(warning))
        End Using
    End Sub

    <Fact>
    Public Sub WatermarkTextBoxReturnsTheTypedPasswordAndKeepsItWhenMaskingIsSwitched()
        Using box As New WatermarkTextBox With {.UseSystemPasswordChar = True}
            ' Typed, and read before the field is left (as a submit with Enter does).
            box.txtContent.Text = "typed"
            Assert.Equal("typed", box.Text)
        End Using

        Using box As New WatermarkTextBox With {.Text = "secret"}
            box.UseSystemPasswordChar = True
            Assert.Equal("secret", box.Text)
            box.UseSystemPasswordChar = False
            Assert.Equal("secret", box.Text)
        End Using
    End Sub

    <Fact>
    Public Sub GroupedGridHeaderClicksToggleTheDirectionAndRestoringKeepsIt()
        ' Without the new-row line the grid holds exactly the three added rows, so names() joins
        ' three values.
        Using form As New Windows.Forms.Form, grid As New HeaderClickGrid With {.AllowUserToAddRows = False}
            For Each name In {"clmGroup", "clmName", "clmNote"}
                grid.Columns.Add(New Windows.Forms.DataGridViewTextBoxColumn With {.Name = name})
            Next
            grid.Rows.Add("A", "b", "2")
            grid.Rows.Add("B", "c", "1")
            grid.Rows.Add("A", "a", "3")
            grid.GroupByColumn = grid.Columns(0)
            form.Controls.Add(grid)
            form.Show()
            Dim names = Function() String.Join(",", grid.Rows.Cast(Of Windows.Forms.DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))

            ' The first click sorts ascending inside the groups of column 0: group A holds a and
            ' b, group B holds c, giving a,b,c.
            grid.ClickHeader(1)
            Assert.Equal("a,b,c", names())
            ' The second click reverses only the order inside each group: A gives b,a and B still
            ' follows with c.
            grid.ClickHeader(1)
            Assert.Equal("b,a,c", names())
            ' Restoring reapplies the last direction, descending, so the order stays b,a,c.
            grid.RestoreGridSort()
            Assert.Equal("b,a,c", names())
        End Using
    End Sub

    Private Class HeaderClickGrid
        Inherits GuidKeyDataGridView

        Public Sub ClickHeader(column As Integer)
            ' Row index -1 is the header row; the arguments make a single left click at (1,1),
            ' handed to the protected handler as the grid itself would.
            OnColumnHeaderMouseClick(New Windows.Forms.DataGridViewCellMouseEventArgs(column, -1, 1, 1, New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, 1, 1, 0)))
        End Sub
    End Class
End Class
