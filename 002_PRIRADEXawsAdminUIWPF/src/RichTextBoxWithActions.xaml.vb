Imports System.Windows.Automation
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Navigation

''' <summary>
''' Rich text editor with a context menu of actions: undo/redo and clipboard, hyperlinks, variables
''' and "select existing text". Dialogs and variable resolving are left to the host through events;
''' the host hands the results back through AddHyperlink, EditHyperlink, AddVariable, EditVariable
''' and ReplaceVariables. A variable stands in the document as an InlineUIContainer holding a
''' TextBlock: Tag is the variable string, Text its resolved value.
''' </summary>
Partial Public Class RichTextBoxWithActions

    ''' <summary>
    ''' One variable found in a text, as the host resolved it.
    ''' </summary>
    Public Class VariableInformation
        Public Property VariableString As String
        Public Property ResolvedVariableString As String
        Public Property IsValid As Boolean
        ''' <summary>
        ''' The text as it stands in the document, replaced by the variable.
        ''' </summary>
        Public Property ParsedText As String
    End Class

    Public Event NavigationRequested(uri As Uri)
    Public Event AddHyperlinkClicked(selectedText As String)
    Public Event EditHyperlinkClicked(hyperlink As Hyperlink)
    Public Event AddVariableClicked(sender As Object, e As EventArgs)
    Public Event EditVariableClicked(variableString As String)
    Public Event SelectExistingTextClicked(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Asks the host to look for variables in a text element (a Run, or a variable's container)
    ''' and to hand them back through ReplaceVariables.
    ''' </summary>
    Public Event CheckForVariablesRequested(textElement As Inline, affectedText As String)

    Public ReadOnly Property ViewModel As RichTextBoxWithActionsViewModel

    Private _isReplacingContent As Boolean
    Private _editedVariable As TextBlock

    Public Sub New(undoText As String, redoText As String, cutText As String, copyText As String, pasteText As String,
                   hyperlinkCaption As String, addHyperlinkText As String, editHyperlinkText As String,
                   openHyperlinkText As String, copyHyperlinkText As String, removeHyperlinkText As String,
                   selectExistingTextText As String,
                   variableCaption As String, addVariableText As String, editVariableText As String, removeVariableText As String)

        InitializeComponent()

        ViewModel = New RichTextBoxWithActionsViewModel(False, undoText, redoText, cutText, copyText, pasteText,
                                                        False, hyperlinkCaption, addHyperlinkText, editHyperlinkText, copyHyperlinkText, openHyperlinkText, removeHyperlinkText,
                                                        False, selectExistingTextText,
                                                        False, variableCaption, addVariableText, editVariableText, removeVariableText)
        DataContext = ViewModel
        cmActions.DataContext = ViewModel

        rtbContent.AddHandler(Hyperlink.RequestNavigateEvent, New RequestNavigateEventHandler(AddressOf HandleRequestNavigate))

        rtbContent.CommandBindings.Add(New CommandBinding(ApplicationCommands.Paste, AddressOf PasteExecuted, Sub(s, e) e.CanExecute = Not IsReadOnly))

        rtbContent.CommandBindings.Add(New CommandBinding(HyperlinkCommands.AddHyperlink, AddressOf AddHyperlinkExecuted, Sub(s, e) e.CanExecute = ViewModel.CanAddHyperlink))
        rtbContent.CommandBindings.Add(New CommandBinding(HyperlinkCommands.EditHyperlink, AddressOf EditHyperlinkExecuted, Sub(s, e) e.CanExecute = ViewModel.CanEditHyperlink))
        rtbContent.CommandBindings.Add(New CommandBinding(HyperlinkCommands.OpenHyperlink, AddressOf OpenHyperlinkExecuted, Sub(s, e) e.CanExecute = ViewModel.CanOpenHyperlink))
        rtbContent.CommandBindings.Add(New CommandBinding(HyperlinkCommands.CopyHyperlink, AddressOf CopyHyperlinkExecuted, Sub(s, e) e.CanExecute = ViewModel.CanCopyHyperlink))
        rtbContent.CommandBindings.Add(New CommandBinding(HyperlinkCommands.DeleteHyperlink, AddressOf DeleteHyperlinkExecuted, Sub(s, e) e.CanExecute = ViewModel.CanRemoveHyperlink))

        rtbContent.CommandBindings.Add(New CommandBinding(VariableCommands.AddVariable, Sub(s, e) RaiseEvent AddVariableClicked(Me, EventArgs.Empty), Sub(s, e) e.CanExecute = ViewModel.CanAddVariable))
        rtbContent.CommandBindings.Add(New CommandBinding(VariableCommands.EditVariable, AddressOf EditVariableExecuted, Sub(s, e) e.CanExecute = ViewModel.CanEditVariable))
        rtbContent.CommandBindings.Add(New CommandBinding(VariableCommands.RemoveVariable, AddressOf RemoveVariableExecuted, Sub(s, e) e.CanExecute = ViewModel.CanRemoveVariable))

        rtbContent.CommandBindings.Add(New CommandBinding(SelectExistingTextCommands.SelectExistingText, Sub(s, e) RaiseEvent SelectExistingTextClicked(Me, EventArgs.Empty), Sub(s, e) e.CanExecute = Not IsReadOnly))

        AddHandler rtbContent.SelectionChanged, Sub(s, e) UpdateActionStates()
        AddHandler rtbContent.TextChanged, AddressOf rtbContent_TextChanged
        AddHandler rtbContent.PreviewTextInput, AddressOf rtbContent_PreviewTextInput

        UpdateActionStates()
    End Sub

#Region "Properties"

    Private _textMode As Boolean
    ''' <summary>
    ''' Plain text: no line breaks, no hyperlinks or variable elements, GetContent returns a String.
    ''' </summary>
    Public Property TextMode As Boolean
        Get
            Return _textMode
        End Get
        Set(value As Boolean)
            _textMode = value
            rtbContent.AcceptsReturn = Not value
            UpdateActionStates()
        End Set
    End Property

    Public Property MaxLength As Integer = 8000

    Public Property IsReadOnly As Boolean
        Get
            Return rtbContent.IsReadOnly
        End Get
        Set(value As Boolean)
            rtbContent.IsReadOnly = value
            ViewModel.IsReadOnly = value
            UpdateActionStates()
        End Set
    End Property

    Public Property ShowHyperlinkActions As Boolean
        Get
            Return ViewModel.ShowHyperlinkActions
        End Get
        Set(value As Boolean)
            ViewModel.ShowHyperlinkActions = value
            UpdateActionStates()
        End Set
    End Property

    Public Property ShowSelectExistingTextAction As Boolean
        Get
            Return ViewModel.ShowSelectExistingTextAction
        End Get
        Set(value As Boolean)
            ViewModel.ShowSelectExistingTextAction = value
        End Set
    End Property

    Public Property ShowVariableActions As Boolean
        Get
            Return ViewModel.ShowVariableActions
        End Get
        Set(value As Boolean)
            ViewModel.ShowVariableActions = value
            UpdateActionStates()
        End Set
    End Property

    ''' <summary>
    ''' The name screen readers report for the editor.
    ''' </summary>
    Public Property AccessibleName As String
        Get
            Return AutomationProperties.GetName(rtbContent)
        End Get
        Set(value As String)
            AutomationProperties.SetName(rtbContent, value)
        End Set
    End Property

#End Region

#Region "Content"

    Public Function IsEmpty() As Boolean
        Return String.IsNullOrWhiteSpace(GetPlainText()) AndAlso Not GetVariableElements().Any()
    End Function

    ''' <summary>
    ''' A String in TextMode, else the FlowDocument.
    ''' </summary>
    Public Function GetContent() As Object
        If TextMode Then Return GetPlainText()
        Return rtbContent.Document
    End Function

    Public Sub SetContent(content As String)
        Dim paragraph As New Paragraph()
        Dim lines = If(content, String.Empty).Replace(ControlChars.CrLf, ControlChars.Lf).Split(ControlChars.Lf)
        For i = 0 To lines.Length - 1
            If i > 0 Then paragraph.Inlines.Add(New LineBreak())
            If lines(i).Length > 0 Then paragraph.Inlines.Add(New Run(lines(i)))
        Next
        Dim document As New FlowDocument()
        document.Blocks.Add(paragraph)
        SetContent(document)
    End Sub

    Public Sub SetContent(document As FlowDocument)
        If document.Blocks.Count = 0 Then document.Blocks.Add(New Paragraph())
        _isReplacingContent = True
        rtbContent.Document = document
        _isReplacingContent = False
        UpdateActionStates()
        ' Loaded variables show their string until the host resolves them; the host is asked once
        ' the current work of the caller is done.
        Dispatcher.BeginInvoke(New Action(AddressOf UpdateVariableValues))
    End Sub

    ''' <summary>
    ''' Moves the keyboard focus into the editor.
    ''' </summary>
    Public Sub [Select]()
        rtbContent.Focus()
    End Sub

    Private Function GetPlainText() As String
        Return New TextRange(rtbContent.Document.ContentStart, rtbContent.Document.ContentEnd).Text.TrimEnd(ControlChars.Cr, ControlChars.Lf)
    End Function

    Private Sub rtbContent_PreviewTextInput(sender As Object, e As TextCompositionEventArgs)
        If GetPlainText().Length >= MaxLength Then e.Handled = True
    End Sub

    Private Sub PasteExecuted(sender As Object, e As ExecutedRoutedEventArgs)
        Dim text = ClipboardSanitizer.MakeWeirdCharsVisibleAndSafe(Clipboard.GetText())
        rtbContent.BeginChange()
        If TextMode Then
            rtbContent.Selection.Text = text.Replace(ControlChars.CrLf, " ").Replace(ControlChars.Lf, " ").Replace(ControlChars.Cr, " ")
            rtbContent.CaretPosition = rtbContent.Selection.End
        Else
            rtbContent.Selection.Text = String.Empty
            Dim lines = text.Replace(ControlChars.CrLf, ControlChars.Lf).Split(ControlChars.Lf)
            For i = 0 To lines.Length - 1
                If i > 0 Then rtbContent.CaretPosition = rtbContent.CaretPosition.InsertLineBreak()
                rtbContent.Selection.Text = lines(i)
                rtbContent.CaretPosition = rtbContent.Selection.End
            Next
        End If

        ' Cut to the maximum length.
        Dim cutStart = rtbContent.Document.ContentStart.GetPositionAtOffset(MaxLength)
        If cutStart IsNot Nothing AndAlso GetPlainText().Length > MaxLength Then
            Dim cut As New TextRange(cutStart, rtbContent.Document.ContentEnd)
            cut.Text = String.Empty
        End If
        rtbContent.EndChange()

        If Not TextMode Then
            For Each run In GetInlines().OfType(Of Run)().ToList()
                RaiseEvent CheckForVariablesRequested(run, run.Text)
            Next
        End If
    End Sub

#End Region

#Region "Hyperlinks"

    ''' <summary>
    ''' Makes the selection a hyperlink; an empty selection gets a new link with the given text.
    ''' </summary>
    Public Sub AddHyperlink(uri As Uri, text As String, toolTip As String)
        rtbContent.BeginChange()
        Dim selection = rtbContent.Selection
        Dim link As Hyperlink
        If selection.IsEmpty Then
            link = New Hyperlink(New Run(text), selection.Start)
        Else
            link = New Hyperlink(selection.Start, selection.End)
        End If
        link.NavigateUri = uri
        link.ToolTip = toolTip
        rtbContent.EndChange()
        rtbContent.CaretPosition = link.ElementEnd
        UpdateActionStates()
    End Sub

    ''' <summary>
    ''' Only the address changes; the link's text stays.
    ''' </summary>
    Public Sub EditHyperlink(hyperlink As Hyperlink, uri As Uri, toolTip As String)
        If hyperlink Is Nothing Then Return
        hyperlink.NavigateUri = uri
        hyperlink.ToolTip = toolTip
    End Sub

    Private Sub HandleRequestNavigate(sender As Object, e As RequestNavigateEventArgs)
        RaiseEvent NavigationRequested(e.Uri)
    End Sub

    Private Sub AddHyperlinkExecuted(sender As Object, e As ExecutedRoutedEventArgs)
        RaiseEvent AddHyperlinkClicked(rtbContent.Selection.Text)
    End Sub

    Private Sub EditHyperlinkExecuted(sender As Object, e As ExecutedRoutedEventArgs)
        Dim link = GetHyperlinksInSelection().FirstOrDefault()
        If link IsNot Nothing Then RaiseEvent EditHyperlinkClicked(link)
    End Sub

    Private Sub OpenHyperlinkExecuted(sender As Object, e As ExecutedRoutedEventArgs)
        Dim link = GetHyperlinksInSelection().FirstOrDefault()
        If link IsNot Nothing AndAlso link.NavigateUri IsNot Nothing Then RaiseEvent NavigationRequested(link.NavigateUri)
    End Sub

    Private Sub CopyHyperlinkExecuted(sender As Object, e As ExecutedRoutedEventArgs)
        Dim link = GetHyperlinksInSelection().FirstOrDefault()
        If link IsNot Nothing AndAlso link.NavigateUri IsNot Nothing Then Clipboard.SetText(link.NavigateUri.AbsoluteUri)
    End Sub

    ''' <summary>
    ''' Unwraps the link: its inlines stay in place, in their order.
    ''' </summary>
    Private Sub DeleteHyperlinkExecuted(sender As Object, e As ExecutedRoutedEventArgs)
        Dim link = GetHyperlinksInSelection().FirstOrDefault()
        If link Is Nothing Then Return
        Dim siblings = GetSiblingInlines(link)
        If siblings Is Nothing Then Return
        rtbContent.BeginChange()
        Do While link.Inlines.Count > 0
            Dim inline = link.Inlines.LastInline
            link.Inlines.Remove(inline)
            siblings.InsertAfter(link, inline)
        Loop
        siblings.Remove(link)
        rtbContent.EndChange()
        UpdateActionStates()
    End Sub

    Private Function GetHyperlinksInSelection() As List(Of Hyperlink)
        Return GetInlines().OfType(Of Hyperlink)().Where(Function(link) IsInSelection(link.ContentStart, link.ContentEnd)).ToList()
    End Function

#End Region

#Region "Variables"

    ''' <summary>
    ''' Inserts the variable at the caret, in place of the selection.
    ''' </summary>
    Public Sub AddVariable(variableString As String, resolvedVariableString As String)
        rtbContent.BeginChange()
        rtbContent.Selection.Text = String.Empty
        If TextMode Then
            rtbContent.Selection.Text = variableString
            rtbContent.CaretPosition = rtbContent.Selection.End
        Else
            Dim container As New InlineUIContainer(CreateVariableTextBlock(variableString, resolvedVariableString, True), rtbContent.CaretPosition)
            rtbContent.CaretPosition = container.ElementEnd
        End If
        rtbContent.EndChange()
        UpdateActionStates()
    End Sub

    ''' <summary>
    ''' Replaces the variable the host was asked to edit (EditVariableClicked).
    ''' </summary>
    Public Sub EditVariable(variableString As String, resolvedVariableString As String, isValid As Boolean)
        Dim textBlock = If(_editedVariable, GetVariableElements().Where(Function(c) IsInSelection(c.ElementStart, c.ElementEnd)).Select(Function(c) DirectCast(c.Child, TextBlock)).FirstOrDefault())
        _editedVariable = Nothing
        If textBlock Is Nothing Then Return
        ApplyVariable(textBlock, variableString, resolvedVariableString, isValid)
    End Sub

    ''' <summary>
    ''' Puts the host's variables in place of their text in the element the host was asked about.
    ''' Nothing happens when that element changed in the meantime.
    ''' </summary>
    Public Sub ReplaceVariables(textElement As Inline, affectedText As String, variables As VariableInformation())
        If variables Is Nothing OrElse variables.Length = 0 Then Return

        Dim container = TryCast(textElement, InlineUIContainer)
        If container IsNot Nothing Then
            Dim textBlock = TryCast(container.Child, TextBlock)
            If textBlock IsNot Nothing AndAlso String.Equals(TryCast(textBlock.Tag, String), affectedText) Then
                ApplyVariable(textBlock, variables(0).VariableString, variables(0).ResolvedVariableString, variables(0).IsValid)
            End If
            Return
        End If

        Dim run = TryCast(textElement, Run)
        If TextMode OrElse run Is Nothing OrElse run.Text <> affectedText Then Return
        Dim siblings = GetSiblingInlines(run)
        If siblings Is Nothing Then Return

        Dim caretInRun = run.ContentStart.CompareTo(rtbContent.CaretPosition) <= 0 AndAlso run.ContentEnd.CompareTo(rtbContent.CaretPosition) >= 0
        _isReplacingContent = True
        rtbContent.BeginChange()
        Dim anchor As Inline = run
        Dim index = 0
        For Each variable In variables
            If String.IsNullOrEmpty(variable.ParsedText) Then Continue For
            Dim position = affectedText.IndexOf(variable.ParsedText, index, StringComparison.Ordinal)
            If position < 0 Then Continue For
            If position > index Then
                Dim before As New Run(affectedText.Substring(index, position - index))
                siblings.InsertAfter(anchor, before)
                anchor = before
            End If
            Dim variableElement As New InlineUIContainer(CreateVariableTextBlock(variable.VariableString, variable.ResolvedVariableString, variable.IsValid))
            siblings.InsertAfter(anchor, variableElement)
            anchor = variableElement
            index = position + variable.ParsedText.Length
        Next
        If anchor IsNot run Then
            Dim caret = anchor.ElementEnd
            If index < affectedText.Length Then siblings.InsertAfter(anchor, New Run(affectedText.Substring(index)))
            siblings.Remove(run)
            If caretInRun Then rtbContent.CaretPosition = caret
        End If
        rtbContent.EndChange()
        _isReplacingContent = False
        UpdateActionStates()
    End Sub

    ''' <summary>
    ''' Asks the host to resolve every variable again, e.g. after a date they refer to changed.
    ''' </summary>
    Public Sub UpdateVariableValues()
        For Each container In GetVariableElements().ToList()
            RaiseEvent CheckForVariablesRequested(container, DirectCast(DirectCast(container.Child, TextBlock).Tag, String))
        Next
    End Sub

    Private Sub EditVariableExecuted(sender As Object, e As ExecutedRoutedEventArgs)
        Dim container = GetVariableElements().FirstOrDefault(Function(c) IsInSelection(c.ElementStart, c.ElementEnd))
        If container Is Nothing Then Return
        _editedVariable = DirectCast(container.Child, TextBlock)
        RaiseEvent EditVariableClicked(DirectCast(_editedVariable.Tag, String))
    End Sub

    Private Sub RemoveVariableExecuted(sender As Object, e As ExecutedRoutedEventArgs)
        rtbContent.BeginChange()
        For Each container In GetVariableElements().Where(Function(c) IsInSelection(c.ElementStart, c.ElementEnd)).ToList()
            GetSiblingInlines(container)?.Remove(container)
        Next
        rtbContent.EndChange()
        UpdateActionStates()
    End Sub

    Private Sub rtbContent_TextChanged(sender As Object, e As TextChangedEventArgs)
        UpdateActionStates()
        If _isReplacingContent OrElse TextMode Then Return
        ' The run being typed in is checked once the change is complete.
        Dim run = TryCast(rtbContent.CaretPosition.Parent, Run)
        If run IsNot Nothing Then
            Dispatcher.BeginInvoke(New Action(Sub() RaiseEvent CheckForVariablesRequested(run, run.Text)))
        End If
    End Sub

    Private Shared Function CreateVariableTextBlock(variableString As String, resolvedVariableString As String, isValid As Boolean) As TextBlock
        Dim textBlock As New TextBlock() With {.Background = SystemColors.ControlLightBrush}
        ApplyVariable(textBlock, variableString, resolvedVariableString, isValid)
        Return textBlock
    End Function

    Private Shared Sub ApplyVariable(textBlock As TextBlock, variableString As String, resolvedVariableString As String, isValid As Boolean)
        textBlock.Tag = variableString
        textBlock.Text = If(String.IsNullOrEmpty(resolvedVariableString), variableString, resolvedVariableString)
        textBlock.ToolTip = variableString
        textBlock.Foreground = If(isValid, SystemColors.ControlTextBrush, Brushes.Red)
    End Sub

    Private Function GetVariableElements() As IEnumerable(Of InlineUIContainer)
        Return GetInlines().OfType(Of InlineUIContainer)().Where(Function(c) TypeOf c.Child Is TextBlock AndAlso TypeOf DirectCast(c.Child, TextBlock).Tag Is String)
    End Function

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Sets the Can* flags of the view model from the caret, the selection and the mode.
    ''' </summary>
    Private Sub UpdateActionStates()
        If ViewModel Is Nothing Then Return
        Dim editable = Not IsReadOnly
        Dim selection = rtbContent.Selection
        Dim links = If(ShowHyperlinkActions AndAlso Not TextMode, GetHyperlinksInSelection(), New List(Of Hyperlink))
        Dim variableCount = If(ShowVariableActions AndAlso Not TextMode, GetVariableElements().Count(Function(c) IsInSelection(c.ElementStart, c.ElementEnd)), 0)

        ViewModel.CanAddHyperlink = editable AndAlso ShowHyperlinkActions AndAlso Not TextMode AndAlso links.Count = 0 AndAlso
            (selection.IsEmpty OrElse (selection.Start.Paragraph IsNot Nothing AndAlso selection.Start.Paragraph Is selection.End.Paragraph))
        ViewModel.CanEditHyperlink = editable AndAlso links.Count = 1
        ViewModel.CanRemoveHyperlink = editable AndAlso links.Count = 1
        ViewModel.CanOpenHyperlink = links.Count = 1
        ViewModel.CanCopyHyperlink = links.Count = 1

        ViewModel.CanAddVariable = editable AndAlso ShowVariableActions
        ViewModel.CanEditVariable = editable AndAlso variableCount = 1
        ViewModel.CanRemoveVariable = editable AndAlso variableCount > 0
    End Sub

    ''' <summary>
    ''' True when the element touches the selection; with an empty selection, when the caret is
    ''' inside or at an edge of the element.
    ''' </summary>
    Private Function IsInSelection(elementStart As TextPointer, elementEnd As TextPointer) As Boolean
        Dim selection = rtbContent.Selection
        If selection.IsEmpty Then
            Return elementStart.CompareTo(selection.Start) <= 0 AndAlso elementEnd.CompareTo(selection.Start) >= 0
        End If
        Return elementStart.CompareTo(selection.End) < 0 AndAlso elementEnd.CompareTo(selection.Start) > 0
    End Function

    Private Function GetInlines() As IEnumerable(Of Inline)
        Dim result As New List(Of Inline)
        For Each paragraph In rtbContent.Document.Blocks.OfType(Of Paragraph)()
            AddInlines(paragraph.Inlines, result)
        Next
        Return result
    End Function

    Private Shared Sub AddInlines(inlines As InlineCollection, result As List(Of Inline))
        For Each inline In inlines
            result.Add(inline)
            If TypeOf inline Is Span Then AddInlines(DirectCast(inline, Span).Inlines, result)
        Next
    End Sub

    Private Shared Function GetSiblingInlines(inline As Inline) As InlineCollection
        If TypeOf inline.Parent Is Paragraph Then Return DirectCast(inline.Parent, Paragraph).Inlines
        If TypeOf inline.Parent Is Span Then Return DirectCast(inline.Parent, Span).Inlines
        Return Nothing
    End Function

#End Region

End Class
