''' <summary>
''' The editor's context menu binds to this view model; a menu item follows a flag or caption only
''' through PropertyChanged.
''' </summary>
Public Class RichTextBoxWithActionsViewModelTests

    <Fact>
    Public Sub MenuStateNotifiesOnlyRealChanges()
        Dim viewModel As New RichTextBoxWithActionsViewModel(False, "Undo", "Redo", "Cut", "Copy", "Paste",
                                                             True, "Hyperlink", "Add", "Edit", "Copy link", "Open", "Remove",
                                                             True, "Select", True, Nothing, "Add variable", "Edit variable", "Remove variable")
        Dim changed As New List(Of String)
        AddHandler viewModel.PropertyChanged, Sub(sender, e) changed.Add(e.PropertyName)

        viewModel.CanAddHyperlink = True
        viewModel.CanAddHyperlink = True
        viewModel.ShowVariableActions = True
        ' VB string comparison: "" equals Nothing, so this is no change.
        viewModel.VariableCaptionText = String.Empty
        viewModel.IsReadOnly = True

        Assert.Equal({"CanAddHyperlink", "IsReadOnly"}, changed)
        Assert.True(viewModel.CanAddHyperlink)
        Assert.Null(viewModel.VariableCaptionText)
    End Sub

End Class
