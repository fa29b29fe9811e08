' A WPF rich text box that edits either plain text or rich text kept as one paragraph with line
' breaks and hyperlinks. Typing and pasting are held to MaxLength. Pasted rich content is restyled
' to the control's own font, stripped of tables, lists and embedded UI, and merged into a single
' paragraph. The hyperlink commands in the context menu are bound here to handlers that find the
' links around the caret or selection, open a dialog to add or edit one, unwrap one, or copy its
' address. Clicks and opens are not navigated here but raised as NavigationRequested. SetContent
' and GetContent convert between a stored string and the document, using TextConverter for rich
' text.
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Navigation

Public Class WpfRichTextBox
    Inherits RichTextBox

    ''' <summary>
    ''' Raised with the link's address when a hyperlink requests navigation or the open-link command
    ''' runs; the address may be Nothing when the link has none.
    ''' </summary>
    Public Event NavigationRequested(ByVal uri As Uri)

    Private _textMode As Boolean = False
    ''' <summary>
    ''' True means plain-text editing: Enter is not accepted, pasted line breaks become spaces, and
    ''' GetContent and SetContent skip rich-text encoding. The setter returns early on an unchanged
    ''' value, so AcceptsReturn is only touched on a real change.
    ''' </summary>
    Public Property TextMode() As Boolean
        Get
            Return _textMode
        End Get
        Set(ByVal value As Boolean)
            If _textMode = value Then Exit Property

            _textMode = value
            AcceptsReturn = Not value
        End Set
    End Property

    Private _maxLength As Integer = 8000
    ''' <summary>
    ''' Typing compares this limit with the character count of the document's plain text, while
    ''' paste trimming uses it as a TextPointer offset.
    ''' </summary>
    Public Property MaxLength() As Integer
        Get
            Return _maxLength
        End Get
        Set(ByVal value As Integer)
            _maxLength = value
        End Set
    End Property


    Public Sub New()
        MyBase.New()

        ' set default style for paragraph margin to zero - to make pasting work
        Dim paragraphStyle As New Style(GetType(Paragraph))
        Dim marginSetter = New Setter()
        marginSetter.Property = Paragraph.MarginProperty
        marginSetter.Value = New Thickness(0)
        paragraphStyle.Setters.Add(marginSetter)
        ' Keyed by the Paragraph type, this acts as an implicit style for every paragraph in the
        ' document, so a paragraph without its own margin gets none.
        Resources.Add(GetType(Paragraph), paragraphStyle)
    End Sub


    Private Sub WpfRichTextBox_ContextMenuOpening(sender As Object, e As ContextMenuEventArgs) Handles Me.ContextMenuOpening
        ' Marking the event handled keeps the context menu from opening while read-only.
        e.Handled = IsReadOnly
    End Sub


    ''' <summary>
    ''' This runs after properties set in markup, so AcceptsReturn is applied here from whatever
    ''' TextMode ends up being. The menu items only invoke commands; their handlers and enabled
    ''' state come from the bindings added below.
    ''' </summary>
    Protected Overrides Sub OnInitialized(ByVal e As EventArgs)
        MyBase.OnInitialized(e)

        ' setup mutli-line editing
        AcceptsReturn = Not _textMode
        FontSize = 11.75
        VerticalScrollBarVisibility = ScrollBarVisibility.Visible

        ' set options
        IsUndoEnabled = True
        ' Lets hyperlinks inside the editable document react to clicks and raise RequestNavigate.
        IsDocumentEnabled = True

        ' create context menu
        ContextMenu = New System.Windows.Controls.ContextMenu()
        ContextMenu.Items.Add(New MenuItem() With {.Header = My.Resources.Common_Option_Undo, .Command = ApplicationCommands.Undo})
        ContextMenu.Items.Add(New MenuItem() With {.Header = My.Resources.Common_Option_Redo, .Command = ApplicationCommands.Redo})
        ContextMenu.Items.Add(New MenuItem() With {.Header = My.Resources.Common_Option_Cut, .Command = ApplicationCommands.Cut})
        ContextMenu.Items.Add(New MenuItem() With {.Header = My.Resources.Common_Option_Copy, .Command = ApplicationCommands.Copy})
        ContextMenu.Items.Add(New MenuItem() With {.Header = My.Resources.Common_Option_Paste, .Command = ApplicationCommands.Paste})
        ContextMenu.Items.Add(New Separator())
        ' Each hyperlink command does something only through a CommandBinding added below, which
        ' also decides when its item is enabled.
        ContextMenu.Items.Add(New MenuItem() With {.Header = My.Resources.Common_Option_AddHyperlink, .Command = WPF.HyperlinkCommands.AddHyperlink})
        ContextMenu.Items.Add(New MenuItem() With {.Header = My.Resources.Common_Option_EditHyperlink, .Command = WPF.HyperlinkCommands.EditHyperlink})
        ContextMenu.Items.Add(New MenuItem() With {.Header = My.Resources.Common_Option_OpenHyperlink, .Command = WPF.HyperlinkCommands.OpenHyperlink})
        ContextMenu.Items.Add(New MenuItem() With {.Header = My.Resources.Common_Option_CopyHyperlink, .Command = WPF.HyperlinkCommands.CopyHyperlink})
        ContextMenu.Items.Add(New MenuItem() With {.Header = My.Resources.Common_Option_DeleteHyperlink, .Command = WPF.HyperlinkCommands.DeleteHyperlink})

        ' Hyperlink NavigateUri is not a dependency property?!
        Me.AddHandler(Hyperlink.RequestNavigateEvent, New RequestNavigateEventHandler(AddressOf HandleRequestNavigate))

        ' handle paste
        CommandBindings.Add(New CommandBinding(ApplicationCommands.Paste, AddressOf PasteText, AddressOf PasteCanExecute))

        ' handle hyperlink
        CommandBindings.Add(New CommandBinding(WPF.HyperlinkCommands.DeleteHyperlink, AddressOf DeleteHyperlinkExecuted, AddressOf CheckHyperlinkCanExecute))
        CommandBindings.Add(New CommandBinding(WPF.HyperlinkCommands.EditHyperlink, AddressOf EditHyperlinkExecuted, AddressOf CheckHyperlinkCanExecute))
        CommandBindings.Add(New CommandBinding(WPF.HyperlinkCommands.AddHyperlink, AddressOf AddHyperlinkExecuted, AddressOf AddHyperlinkCanExecute))
        CommandBindings.Add(New CommandBinding(WPF.HyperlinkCommands.OpenHyperlink, AddressOf OpenHyperlinkExecuted, AddressOf CheckHyperlinkCanExecute))
        CommandBindings.Add(New CommandBinding(WPF.HyperlinkCommands.CopyHyperlink, AddressOf CopyHyperlinkExecuted, AddressOf CheckHyperlinkCanExecute))

        ' handle undo
        CommandBindings.Add(New CommandBinding(ApplicationCommands.Undo, AddressOf UndoExecuted, AddressOf UndoCanExecute))

    End Sub


    ''' <summary>
    ''' Typed characters are blocked once the document's plain text reaches MaxLength; the base call
    ''' is still made, with the event already handled.
    ''' </summary>
    Protected Overrides Sub OnPreviewTextInput(e As TextCompositionEventArgs)
        Dim length As New TextRange(Document.ContentStart, Document.ContentEnd)
        If length.Text.Length >= MaxLength Then
            e.Handled = True
        End If
        MyBase.OnPreviewTextInput(e)
    End Sub


    ''' <summary>
    ''' Under the limit, Enter in rich mode replaces the selection with a LineBreak instead of
    ''' starting a new paragraph, which keeps the document one paragraph for the hyperlink lookup.
    ''' At or over the limit only Space is swallowed here, and the base handler is not called for
    ''' any key.
    ''' </summary>
    Protected Overrides Sub OnPreviewKeyDown(e As KeyEventArgs)
        Dim length As New TextRange(Document.ContentStart, Document.ContentEnd)
        If length.Text.Length < MaxLength Then
            If e.Key = Key.Enter AndAlso Not _textMode Then
                Selection.Text = String.Empty
                ' InsertLineBreak returns the position after the new break, so the caret continues
                ' on the new line.
                CaretPosition = Selection.End.InsertLineBreak()
                e.Handled = True
            Else
                MyBase.OnPreviewKeyDown(e)
            End If
        Else
            If e.Key = Key.Space Then
                e.Handled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Link clicks go out as NavigationRequested instead of being opened here.
    ''' </summary>
    Private Sub HandleRequestNavigate(ByVal sender As Object, ByVal e As RequestNavigateEventArgs)
        RaiseEvent NavigationRequested(e.Uri)
    End Sub


    Private Sub PasteCanExecute(ByVal sender As Object, ByVal e As CanExecuteRoutedEventArgs)
        e.CanExecute = Not IsReadOnly
    End Sub


    Private Sub UndoExecuted(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Undo()
    End Sub


    ''' <summary>
    ''' Ties the Undo item's enabled state to the box's own undo history, which SetContent clears.
    ''' </summary>
    Private Sub UndoCanExecute(ByVal sender As Object, ByVal e As CanExecuteRoutedEventArgs)
        e.CanExecute = CanUndo
    End Sub


    Private Sub OpenHyperlinkExecuted(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        ' Takes the first link found; the command is only enabled when exactly one link is found.
        Dim link = GetHyperlinksInSelection().FirstOrDefault()
        If Not link Is Nothing Then
            RaiseEvent NavigationRequested(link.NavigateUri)
        End If
    End Sub


    Private Sub CopyHyperlinkExecuted(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Dim link = GetHyperlinksInSelection.FirstOrDefault()
        If Not link Is Nothing AndAlso Not link.NavigateUri Is Nothing Then
            ' Copies the absolute form of the address, not the link's text.
            Clipboard.SetText(link.NavigateUri.AbsoluteUri)
        End If
    End Sub


    ''' <summary>
    ''' The dialog starts with the selected text. On OK the selection is wrapped in a new Hyperlink,
    ''' or, when nothing is selected, a link holding the dialog's text is placed at the caret.
    ''' </summary>
    Private Sub AddHyperlinkExecuted(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Using frm As New frmHyperlink(Selection.Text)
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' This constructor moves the content between the two positions into the new link.
                Dim link As New Hyperlink(Selection.Start, Selection.End)
                If String.IsNullOrEmpty(Selection.Text) Then
                    link.Inlines.Add(New Run(frm.LinkText))
                End If
                link.NavigateUri = frm.LinkUri
                link.ToolTip = String.Format(My.Resources.WpfRichTextBox_ToolTip, link.NavigateUri.ToString())
                ' Moving the caret past the link's end keeps further typing outside the link.
                CaretPosition = link.ElementEnd
            End If
        End Using
    End Sub


    ''' <summary>
    ''' CanExecute starts false and stays so in text mode or when read-only. Otherwise an empty
    ''' selection qualifies, or a selection within one paragraph that touches no link: selecting
    ''' plain words enables it, while selecting across a link's edge does not.
    ''' </summary>
    Private Sub AddHyperlinkCanExecute(ByVal sender As Object, ByVal e As CanExecuteRoutedEventArgs)
        If TextMode OrElse IsReadOnly Then Exit Sub
        If Selection.IsEmpty OrElse (((Not Selection.Start.Paragraph Is Nothing) AndAlso Selection.Start.Paragraph.Equals(Selection.End.Paragraph)) AndAlso GetHyperlinksInSelection().Count() = 0) Then
            e.CanExecute = True
        End If
    End Sub


    ''' <summary>
    ''' The dialog's text comes from TextConverter.GetStrippedText. On OK only the address and the
    ''' tooltip are updated, and the link's text stays as it was.
    ''' </summary>
    Private Sub EditHyperlinkExecuted(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Dim link = GetHyperlinksInSelection().FirstOrDefault()
        If Not link Is Nothing Then
            Dim text As New StringBuilder()
            TextConverter.GetStrippedText(link, text)
            Using frm As New frmHyperlink(text.ToString(), link.NavigateUri)
                If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    link.NavigateUri = frm.LinkUri
                    link.ToolTip = String.Format(My.Resources.WpfRichTextBox_ToolTip, link.NavigateUri.ToString())
                End If
            End Using
        End If
    End Sub


    ''' <summary>
    ''' Read-only gives false; otherwise the single-link check decides.
    ''' </summary>
    Private Sub EditHyperlinkCanExecute(ByVal sender As Object, ByVal e As CanExecuteRoutedEventArgs)
        If Not IsReadOnly Then
            CheckHyperlinkCanExecute(sender, e)
        Else
            e.CanExecute = False
        End If
    End Sub


    ''' <summary>
    ''' Unwraps the first found link by moving its inlines, last first, to just after it, so their
    ''' order is kept. Example: a link holding A and B becomes link, B, then link, A, B, and the
    ''' empty link is removed. A link whose parent is not a Paragraph, such as one inside a Span, is
    ''' left as is.
    ''' </summary>
    Private Sub DeleteHyperlinkExecuted(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        Dim link = GetHyperlinksInSelection().FirstOrDefault()
        If Not link Is Nothing AndAlso TypeOf link.Parent Is Paragraph Then
            Dim par = CType(link.Parent, Paragraph)
            Do While link.Inlines.Count > 0
                Dim inline = link.Inlines.LastInline
                link.Inlines.Remove(inline)
                par.Inlines.InsertAfter(link, inline)
            Loop
            par.Inlines.Remove(link)
        End If
    End Sub


    Private Sub CheckHyperlinkCanExecute(ByVal sender As Object, ByVal e As CanExecuteRoutedEventArgs)
        ' Exactly one link must be found; none, or a selection touching two links, disables open,
        ' copy, edit and delete.
        e.CanExecute = (GetHyperlinksInSelection().Count = 1)
    End Sub


    ''' <summary>
    ''' The whole paste runs between BeginChange and EndChange, so it forms one change for undo.
    ''' </summary>
    Private Sub PasteText(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)

        BeginChange()

        ' Text mode takes only the clipboard's plain text, and each Environment.NewLine sequence
        ' in it becomes a space.
        If _textMode Then
            ' replace line breaks with whitespace to avoid line breaks
            Selection.Text = Clipboard.GetText().Replace(Environment.NewLine, " ")
        Else
            ' paste text
            Paste()

            ' set actual font - fonts copied from browser may differ from the actual font
            Dim range As New TextRange(Document.ContentStart, Document.ContentEnd)
            ' The whole document, not only the pasted part, is reset to the control's font,
            ' colour, alignment and zero margins. EnumerateBlocks runs afterwards, so valid links
            ' get their blue back.
            range.ApplyPropertyValue(TextElement.FontFamilyProperty, FontFamily)
            range.ApplyPropertyValue(TextElement.FontSizeProperty, FontSize)
            range.ApplyPropertyValue(TextElement.FontWeightProperty, FontWeight)
            range.ApplyPropertyValue(TextElement.FontStyleProperty, FontStyle)
            range.ApplyPropertyValue(TextElement.FontStretchProperty, FontStretch)
            range.ApplyPropertyValue(TextElement.ForegroundProperty, Foreground)
            range.ApplyPropertyValue(Block.TextAlignmentProperty, Document.TextAlignment)
            range.ApplyPropertyValue(Block.MarginProperty, New Thickness(0))

            ' enumerate blocks
            EnumerateBlocks(Document.Blocks)

            ' merge blocks
            MergeBlocks(Document)

        End If

        ' cut to max length
        Dim start = Document.ContentStart.GetPositionAtOffset(MaxLength)
        ' GetPositionAtOffset counts symbols, including element start and end tags, so the cut
        ' point lies before MaxLength visible characters. It returns Nothing when the document is
        ' shorter, and then nothing is cut.
        If Not start Is Nothing Then
            Dim cut As New TextRange(start, Document.ContentEnd)
            cut.Text = String.Empty
        End If


        EndChange()

    End Sub


    ''' <summary>
    ''' Works on the control's Document: a new first paragraph is inserted, then every later block
    ''' is drained into it, always taking index 1 so the merged paragraph stays at index 0. Example:
    ''' blocks P1, P2 become one paragraph with P1's inlines, a LineBreak, then P2's inlines. A
    ''' block that is not a Paragraph is removed with its content but still adds a break.
    ''' </summary>
    Private Sub MergeBlocks(ByVal targetDocument As FlowDocument)
        ' merge blocks to a single paragraph and add to document
        If Document.Blocks.Count > 1 Then
            Dim merged As New Paragraph()
            Document.Blocks.InsertBefore(Document.Blocks.FirstBlock, merged)

            Dim i = 0
            Do While Document.Blocks.Count > 1
                ' add line break for subsequent paragraphs
                If i > 0 Then merged.Inlines.Add(New LineBreak)

                ' move inlines from blocks to merged paragraph
                Dim block = Document.Blocks.ElementAtOrDefault(1)
                Document.Blocks.Remove(block)
                If TypeOf block Is Paragraph Then
                    ' Each pass takes the first remaining inline, so the inlines keep their order,
                    ' and the loop ends once the old paragraph is empty.
                    Do While CType(block, Paragraph).Inlines.Count > 0
                        merged.Inlines.Add(CType(block, Paragraph).Inlines.ElementAtOrDefault(0))
                    Loop
                End If
                i += 1
            Loop
        End If
    End Sub


    ''' <summary>
    ''' Cleans a block collection in place before merging: tables and block UI containers are
    ''' dropped, lists are flattened, and paragraphs are passed to EnumerateContent.
    ''' </summary>
    Private Sub EnumerateBlocks(ByVal blocks As BlockCollection)
        Dim b = 0
        Do While b < blocks.Count
            If TypeOf blocks.ElementAtOrDefault(b) Is Table OrElse TypeOf blocks.ElementAtOrDefault(b) Is BlockUIContainer Then
                ' remove tables and UIContainers
                blocks.Remove(blocks.ElementAtOrDefault(b))
                ' The index is not advanced because the next block has moved into position b.
                Continue Do
            ElseIf TypeOf (blocks.ElementAtOrDefault(b)) Is List Then
                ' enumerate list items
                Dim listBlock = CType(blocks.ElementAtOrDefault(b), List)
                ' Each item's blocks are cleaned first, so nested lists are flattened too. They
                ' are then moved one by one in front of the list, keeping their order, and the
                ' empty list is removed afterwards.
                For l = 0 To listBlock.ListItems.Count - 1
                    EnumerateBlocks(listBlock.ListItems.ElementAtOrDefault(l).Blocks)
                    Do While listBlock.ListItems.ElementAtOrDefault(l).Blocks.Count > 0
                        ' pull blocks out of the list item and insert before list - afterwars dispose list
                        Dim block = listBlock.ListItems.ElementAtOrDefault(l).Blocks.ElementAtOrDefault(0)
                        listBlock.ListItems.ElementAtOrDefault(l).Blocks.Remove(block)
                        blocks.InsertBefore(listBlock, block)
                    Loop
                Next
                blocks.Remove(listBlock)
            ElseIf TypeOf (blocks.ElementAtOrDefault(b)) Is Paragraph Then
                EnumerateContent(blocks.ElementAtOrDefault(b))
            ElseIf TypeOf (blocks.ElementAtOrDefault(b)) Is Section Then
                ' EnumerateContent handles only UI containers, paragraphs and spans, so a
                ' Section's content is left as is.
                EnumerateContent(blocks.ElementAtOrDefault(b))
            End If
            b += 1
        Loop
    End Sub


    ''' <summary>
    ''' Cleans inline content recursively: embedded UI is emptied, valid absolute links are coloured
    ''' blue, and other links are unwrapped into their parent.
    ''' </summary>
    Private Sub EnumerateContent(ByVal element As TextElement)
        If TypeOf element Is InlineUIContainer Then
            ' remove UIContainers
            CType(element, InlineUIContainer).Child = Nothing
        ElseIf TypeOf element Is Paragraph Then
            Dim i = 0
            Dim inlines = CType(element, Paragraph).Inlines
            Do While i < inlines.Count
                Dim current = inlines.ElementAtOrDefault(i)
                EnumerateContent(current)
                ' The index advances only while current is still a child. When an invalid link is
                ' unwrapped, its first child now sits at index i and is visited next. Example:
                ' with Run, BadLink(X), at i=1 the link is replaced by X, which is then checked at
                ' i=1.
                If current.Parent Is element Then i += 1
            Loop
        ElseIf TypeOf element Is Span Then
            If TypeOf element Is Hyperlink Then
                ' keep valid hyperlinks, remove all others
                Dim link = CType(element, Hyperlink)
                ' A link is kept only if its NavigateUri is absolute and its AbsoluteUri parses as
                ' a well-formed absolute URI. The colour is set on the link and on each direct
                ' child, overriding the foreground just applied to the document.
                If Not link.NavigateUri Is Nothing AndAlso link.NavigateUri.IsAbsoluteUri AndAlso Uri.IsWellFormedUriString(link.NavigateUri.AbsoluteUri, UriKind.Absolute) Then
                    link.Foreground = Brushes.Blue
                    For Each child In link.Inlines
                        child.SetValue(TextElement.ForegroundProperty, Brushes.Blue)
                    Next
                Else
                    ' Invalid links lose the underline on their direct children before those
                    ' children are unwrapped.
                    For Each child In link.Inlines
                        child.SetValue(Inline.TextDecorationsProperty, Nothing)
                    Next

                    Dim inlines As InlineCollection = Nothing
                    If TypeOf element.Parent Is Paragraph Then
                        inlines = CType(element.Parent, Paragraph).Inlines
                    ElseIf TypeOf element.Parent Is Span Then
                        inlines = CType(element.Parent, Span).Inlines
                    End If
                    ' A link under any other kind of parent keeps its children and stays in place.
                    If Not inlines Is Nothing Then
                        ' InsertBefore takes only an inline without a parent, so each one leaves the
                        ' link first; they keep their order and place in the text.
                        Do While link.Inlines.Count > 0
                            Dim child = link.Inlines.FirstInline
                            link.Inlines.Remove(child)
                            inlines.InsertBefore(link, child)
                        Loop
                        inlines.Remove(link)
                    End If
                End If

            Else
                Dim i = 0
                Dim inlines = CType(element, Span).Inlines
                Do While i < inlines.Count
                    Dim current = inlines.ElementAtOrDefault(i)
                    EnumerateContent(current)
                    If current.Parent Is element Then i += 1
                Loop
            End If
        End If
    End Sub


    ''' <summary>
    ''' Walks up Parent while it is a TextElement and returns the nearest Hyperlink, or Nothing once
    ''' the chain leaves the text elements.
    ''' </summary>
    Private Function GetAncestorHyperlink(ByVal element As TextElement) As Hyperlink
        If TypeOf element Is Hyperlink Then
            Return element
        ElseIf Not element.Parent Is Nothing AndAlso TypeOf element.Parent Is TextElement Then
            Return GetAncestorHyperlink(element.Parent)
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' An empty selection yields at most the one link enclosing the caret. Otherwise only the
    ''' paragraph where the selection starts is searched, which covers the whole document while it
    ''' is a single paragraph.
    ''' </summary>
    Private Function GetHyperlinksInSelection() As List(Of Hyperlink)
        Dim hyperlinks As New List(Of Hyperlink)
        If Selection.IsEmpty Then
            If TypeOf CaretPosition.Parent Is TextElement Then
                Dim link = GetAncestorHyperlink(CaretPosition.Parent)
                If Not link Is Nothing Then
                    hyperlinks.Add(link)
                End If
            End If
        Else
            FindHyperlinks(Selection.Start.Paragraph.Inlines, hyperlinks)
        End If
        Return hyperlinks
    End Function


    Private Sub FindHyperlinks(ByVal inlines As InlineCollection, ByVal hyperlinks As List(Of Hyperlink))
        For Each inline In inlines
            If TypeOf inline Is Hyperlink Then
                Dim link As Hyperlink = CType(inline, Hyperlink)
                ' A link counts when either edge of its content falls inside the selection; a
                ' selection lying wholly inside a link's text contains neither edge and finds
                ' nothing.
                If Selection.Contains(inline.ContentStart) OrElse Selection.Contains(inline.ContentEnd) Then
                    hyperlinks.Add(link)
                End If
            ElseIf TypeOf inline Is Span Then
                ' Hyperlink is tested first, so links are not searched for nested links; other
                ' spans are searched recursively.
                FindHyperlinks(CType(inline, Span).Inlines, hyperlinks)
            End If
        Next
    End Sub

    Public Function IsEmpty() As Boolean
        Dim range As New TextRange(Document.ContentStart, Document.ContentEnd)
        ' Whitespace-only content counts as empty.
        Return range.Text.Trim().Length = 0
    End Function

    ''' <summary>
    ''' Returns the encoded content of the text-box.
    ''' </summary>
    Public Function GetContent() As String
        Dim content As New TextRange(Document.ContentStart, Document.ContentEnd)
        ' Trimmed text is returned as is in text mode. In rich mode it serves only the emptiness
        ' test, and the XML encodes the whole document.
        Dim text As String = content.Text.Trim()

        If _textMode Then
            Return text
        Else
            If Not text.Equals(String.Empty) Then
                ' encode rich text
                Return TextConverter.XamlToXml(Document)
            Else
                ' no content - return empty string
                Return String.Empty
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets the content of the text-box and decodes any rich text.
    ''' </summary>
    Public Sub SetContent(ByVal content As String)

        ' Content starting with "<" is taken as encoded rich text unless in text mode; anything
        ' else, or anything in text mode, replaces the document's text as plain text.
        If Not content.StartsWith("<") OrElse _textMode Then
            Dim range As New TextRange(Document.ContentStart, Document.ContentEnd)
            range.Text = content
        Else
            ' decode rich text
            Document = TextConverter.XmlToXaml(content)
        End If

        ' Turning undo off and on clears the undo history, so loaded content cannot be undone.
        IsUndoEnabled = False
        IsUndoEnabled = True

    End Sub

End Class
