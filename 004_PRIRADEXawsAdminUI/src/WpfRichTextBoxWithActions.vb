' Wraps a WPF rich text editor in a Windows Forms user control, so Windows Forms screens can host
' it, and forwards settings, content and events between the two. Every property reads and writes
' the inner `RichTextBoxWithActions` directly, so the constructor must create that control before
' anything else touches it. Content goes in and out as strings. Markup-looking input becomes a
' `FlowDocument`, and a returned `FlowDocument` is turned back into XML. Variables travel in a
' loop: the inner control asks for a check, the text is parsed, `ResolveVariablesRequested` is
' raised, and the host can answer through `ReplaceVariables`. Hyperlink add and edit requests are
' handled here with a modal dialog.
Imports System.Text
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.UI.WPF
Imports System.Windows
Imports System.Windows.Documents
Imports System.Windows.Input

Imports PRIRADEX.aws.Admin.UI.My.Resources

Public Class WpfRichTextBoxWithActions
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each default constant is used twice: in a `DefaultValue` attribute and again in the
    ''' constructor. This keeps the designer's notion of "default" equal to the control's real
    ''' starting state.
    ''' </summary>
    Private Const TextModeDefaultValue As Boolean = False
    Private Const MaxLengthDefaultValue As Integer = 8000
    Private Const IsReadOnlyDefaultValue As Boolean = False
    Private Const ShowHyperlinkActionsDefaultValue As Boolean = True
    ''' <summary>
    ''' Despite its name, this is the default for `ShowSelectExistingTextAction`.
    ''' </summary>
    Private Const ShowApplyTextActionDefaultValue As Boolean = True
    Private Const ShowVariableActionsDefaultValue As Boolean = True

    ''' <summary>
    ''' `WithEvents` is what lets the `Handles` clauses below attach to the inner control's events.
    ''' It is assigned only in the constructor.
    ''' </summary>
    Private WithEvents _ucRichTextBoxWithActions As RichTextBoxWithActions

    Public Event AddVariableClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event EditVariableClicked(ByVal variable As Variable, ByVal isValid As Boolean)
    Public Event ResolveVariablesRequested(ByVal textElement As Inline, ByVal affectedText As String, ByVal variableParseResults As List(Of VariableParseResult))
    Public Event SelectingExistingTextClicked(ByVal sender As Object, ByVal e As EventArgs)
    Public Event NavigationRequested(ByVal uri As Uri)
    ''' <summary>
    ''' `KeyUp` and `KeyDown` carry WPF `System.Windows.Input.KeyEventArgs` from the inner control,
    ''' not Windows Forms key arguments.
    ''' </summary>
    Public Event KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
    Public Event KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)

    ''' <summary>
    ''' With `DefaultValue`, the designer writes the property to generated code only when it differs
    ''' from the constant.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(TextModeDefaultValue), System.ComponentModel.Category("Behavior")>
    Public Property TextMode() As Boolean
        Get
            Return _ucRichTextBoxWithActions.TextMode
        End Get
        Set(ByVal value As Boolean)
            _ucRichTextBoxWithActions.TextMode = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(MaxLengthDefaultValue), System.ComponentModel.Category("Behavior")>
    Public Property MaxLength() As Integer
        Get
            Return _ucRichTextBoxWithActions.MaxLength
        End Get
        Set(ByVal value As Integer)
            _ucRichTextBoxWithActions.MaxLength = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(IsReadOnlyDefaultValue), System.ComponentModel.Category("Behavior")>
    Public Property IsReadOnly() As Boolean
        Get
            Return _ucRichTextBoxWithActions.IsReadOnly
        End Get
        Set(ByVal value As Boolean)
            _ucRichTextBoxWithActions.IsReadOnly = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(ShowHyperlinkActionsDefaultValue), System.ComponentModel.Category("Behavior")>
    Public Property ShowHyperlinkActions() As Boolean
        Get
            Return _ucRichTextBoxWithActions.ShowHyperlinkActions
        End Get
        Set(ByVal value As Boolean)
            _ucRichTextBoxWithActions.ShowHyperlinkActions = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(ShowApplyTextActionDefaultValue), System.ComponentModel.Category("Behavior")>
    Public Property ShowSelectExistingTextAction() As Boolean
        Get
            Return _ucRichTextBoxWithActions.ShowSelectExistingTextAction
        End Get
        Set(ByVal value As Boolean)
            _ucRichTextBoxWithActions.ShowSelectExistingTextAction = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), System.ComponentModel.DefaultValue(ShowVariableActionsDefaultValue), System.ComponentModel.Category("Behavior")>
    Public Property ShowVariableActions() As Boolean
        Get
            Return _ucRichTextBoxWithActions.ShowVariableActions
        End Get
        Set(ByVal value As Boolean)
            _ucRichTextBoxWithActions.ShowVariableActions = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored XML reduced to plain text (for example, without hyperlink
    ''' markup). The setter goes through `SetContent`, so the same markup detection applies.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Overrides Property Text As String
        Get
            Return (TextConverter.XmlToPlainText(GetContent(), False))
        End Get
        Set(ByVal value As String)
            SetContent(value)
        End Set
    End Property

    ''' <summary>
    ''' Stored only on the inner control; `UserControlAccessibleObject` reads it back from there.
    ''' </summary>
    Public Property AccessibleName As String
        Get
            Return _ucRichTextBoxWithActions.AccessibleName
        End Get
        Set(ByVal value As String)
            _ucRichTextBoxWithActions.AccessibleName = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The localized captions are passed positionally, so their order must match the inner
        ' constructor's parameter order.
        _ucRichTextBoxWithActions = New WPF.RichTextBoxWithActions( _
            Resources.Common_Option_Undo, _
            Resources.Common_Option_Redo, _
            Resources.Common_Option_Cut, _
            Resources.Common_Option_Copy, _
            Resources.Common_Option_Paste, _
            Resources.Common_Option_Hyperlink, _
            Resources.Common_Option_AddHyperlink, _
            Resources.Common_Option_EditHyperlink, _
            Resources.Common_Option_OpenHyperlink, _
            Resources.Common_Option_CopyHyperlink, _
            Resources.Common_Option_DeleteHyperlink, _
            Resources.Common_Option_SelectExistingText, _
            Resources.Common_Option_VariableCaption, _
            Resources.Common_Option_AddVariable, _
            Resources.Common_Option_EditVariable, _
            Resources.Common_Option_RemoveVariable _
        )

        ' Defaults are applied through the properties, which push them into the newly created
        ' inner control.
        Me.TextMode = TextModeDefaultValue
        Me.MaxLength = MaxLengthDefaultValue
        Me.IsReadOnly = IsReadOnlyDefaultValue
        Me.ShowHyperlinkActions = ShowHyperlinkActionsDefaultValue
        Me.ShowSelectExistingTextAction = ShowApplyTextActionDefaultValue
        Me.ShowVariableActions = ShowVariableActionsDefaultValue

        ' Placing the WPF control as the child of `ehContent` is what makes it appear in this
        ' Windows Forms control.
        ehContent.Child = _ucRichTextBoxWithActions

    End Sub

    Public Function IsEmpty() As Boolean
        Return _ucRichTextBoxWithActions.IsEmpty()
    End Function

    ''' <summary>
    ''' The inner control returns either a plain string or a `FlowDocument`. A string is returned
    ''' unchanged, and a `FlowDocument` is serialized to XML. Any other type raises an
    ''' `ArgumentException`.
    ''' </summary>
    Public Function GetContent() As String
        Dim content = _ucRichTextBoxWithActions.GetContent()
        If TypeOf content Is String Then
            Return DirectCast(content, String)
        ElseIf TypeOf content Is FlowDocument Then
            Return TextConverter.XamlToXml(TryCast(content, FlowDocument))
        Else
            Throw New ArgumentException("Unexpected content type (991D)")
        End If
    End Function

    Public Sub SetContent(ByVal content As String)
        ' `content` must not be `Nothing`, because `StartsWith` runs before `TextMode` is checked.
        ' For example, "Hello" is passed through as is, while "<p>Hi</p>" is converted to a
        ' `FlowDocument` unless `TextMode` is on.
        If Not content.StartsWith("<") OrElse TextMode Then
            _ucRichTextBoxWithActions.SetContent(content)
        Else
            Dim flowDocument = TextConverter.XmlToXaml(content)
            _ucRichTextBoxWithActions.SetContent(flowDocument)
        End If
    End Sub

    Public Sub AddVariable(ByVal variable As Variable, ByVal resolvedVariable As String)

        ' A `Nothing` variable is ignored silently. Otherwise the inner control receives the
        ' variable's string form plus its resolved value.
        If variable Is Nothing Then Return
        _ucRichTextBoxWithActions.AddVariable(variable.ToString(), resolvedVariable)

    End Sub

    Public Sub EditVariable(ByVal variable As Variable, ByVal resolvedVariable As String)

        If variable Is Nothing Then Return
        _ucRichTextBoxWithActions.EditVariable(variable.ToString(), resolvedVariable, True)

    End Sub

    Public Sub ReplaceVariables( _
        ByVal textElement As Inline, _
        ByVal affectedText As String, _
        ByVal variableParseResults As List(Of VariableParseResult) _
    )
        ' Each parse result becomes a `VariableInformation`. A valid result uses the variable's
        ' string form. An invalid one falls back to its `ParsedText`, so the original text is
        ' still placed back into the document. `ToArray` builds the array before the call.
        _ucRichTextBoxWithActions.ReplaceVariables( _
            textElement, _
            affectedText, _
            variableParseResults.Select( _
                Function(result) New RichTextBoxWithActions.VariableInformation() With { _
                    .VariableString = If(result.IsValid, result.Variable.ToString(), result.ParsedText), _
                    .ResolvedVariableString = result.ResolvedVariable, _
                    .IsValid = result.IsValid, _
                    .ParsedText = result.ParsedText _
                } _
            ).ToArray() _
        )
    End Sub

    Public Sub UpdateVariableValues()
        _ucRichTextBoxWithActions.UpdateVariableValues()
    End Sub

    ''' <summary>
    ''' Focus requests from tab navigation or `Select` always go to the inner WPF control, whatever
    ''' the direction flags say.
    ''' </summary>
    Protected Overrides Sub [Select](ByVal directed As Boolean, ByVal forward As Boolean)
        _ucRichTextBoxWithActions.Select()
    End Sub

    Private Sub RaiseAddVariableClicked(ByVal sender As Object, ByVal e As EventArgs)

        RaiseEvent AddVariableClicked(sender, e)

    End Sub

    Private Sub RaiseEditVariableClicked(ByVal variable As Variable, ByVal isValid As Boolean)

        RaiseEvent EditVariableClicked(variable, isValid)

    End Sub

    Private Sub RaiseResolveVariablesRequested( _
        ByVal textElement As Inline, _
        ByVal affectedText As String, _
        ByVal variableParseResults As List(Of VariableParseResult) _
    )

        RaiseEvent ResolveVariablesRequested(textElement, affectedText, variableParseResults)

    End Sub

    ''' <summary>
    ''' Opens the hyperlink dialog prefilled with the selected text. The link is inserted only on
    ''' OK, using the dialog's URI and text and a tooltip formatted from the URI. `Using` disposes
    ''' the form even when the user cancels.
    ''' </summary>
    Private Sub AddHyperlink(ByVal selectedText As String)
        Using frm As New frmHyperlink(selectedText)
            If frm.ShowDialog() = DialogResult.OK Then
                _ucRichTextBoxWithActions.AddHyperlink( _
                    frm.LinkUri, frm.LinkText, _
                    String.Format(Resources.WpfRichTextBox_ToolTip, frm.LinkUri.ToString()) _
                )
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The hyperlink's visible text is collected into a `StringBuilder` to prefill the dialog next
    ''' to its current URI. On OK, only the new URI and a tooltip built from it are passed back to
    ''' the inner control.
    ''' </summary>
    Private Sub EditHyperlink(ByVal hyperlink As Hyperlink)
        If hyperlink IsNot Nothing Then
            Dim sb As New StringBuilder()
            TextConverter.GetStrippedText(hyperlink, sb)

            Using form As New frmHyperlink(sb.ToString(), hyperlink.NavigateUri)

                If form.ShowDialog() = DialogResult.OK Then
                    _ucRichTextBoxWithActions.EditHyperlink( _
                        hyperlink, _
                        form.LinkUri, _
                        String.Format(Resources.WpfRichTextBox_ToolTip, form.LinkUri.ToString()) _
                    )
                End If
            End Using

        End If

    End Sub

    ''' <summary>
    ''' Key events are re-raised unchanged, keeping the original WPF sender.
    ''' </summary>
    Private Sub ucRichTextBoxWithActions_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _ucRichTextBoxWithActions.KeyUp
        RaiseEvent KeyUp(sender, e)
    End Sub

    Private Sub ucRichTextBoxWithActions_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles _ucRichTextBoxWithActions.KeyDown
        RaiseEvent KeyDown(sender, e)
    End Sub

    Private Sub ucRichTextBoxWithActions_NavigationRequested(ByVal uri As System.Uri) _
        Handles _ucRichTextBoxWithActions.NavigationRequested

        RaiseEvent NavigationRequested(uri)

    End Sub

    ''' <summary>
    ''' The inner control only reports the request; the dialog is shown here, on the Windows Forms
    ''' side.
    ''' </summary>
    Private Sub ucRichTextBoxWithActions_AddHyperlinkClicked(ByVal selectedText As String) _
        Handles _ucRichTextBoxWithActions.AddHyperlinkClicked

        AddHyperlink(selectedText)

    End Sub

    Private Sub ucRichTextBoxWithActions_EditHyperlinkClicked(ByVal hyperlink As Hyperlink) _
        Handles _ucRichTextBoxWithActions.EditHyperlinkClicked

        EditHyperlink(hyperlink)

    End Sub

    Private Sub ucRichTextBoxWithActions_AddVariableClicked(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles _ucRichTextBoxWithActions.AddVariableClicked
        RaiseAddVariableClicked(sender, e)
    End Sub

    ''' <summary>
    ''' The clicked variable text is parsed again to get a `Variable`. The event is raised only when
    ''' exactly one result comes back; zero or several results raise nothing.
    ''' </summary>
    Private Sub ucRichTextBoxWithActions_EditVariableClicked(ByVal variableString As String) _
        Handles _ucRichTextBoxWithActions.EditVariableClicked
        Dim parseResults = VariableParser.Parse(variableString)
        If parseResults.Count = 1 Then
            RaiseEditVariableClicked(parseResults(0).Variable, parseResults(0).IsValid)
        End If
    End Sub

    Private Sub ucRichTextBoxWithActions_ButtonSelectExistingTextClicked(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles _ucRichTextBoxWithActions.SelectExistingTextClicked
        ' The sender is replaced by this control and the arguments by `EventArgs.Empty`, so
        ' subscribers see the Windows Forms control, not the WPF one.
        RaiseEvent SelectingExistingTextClicked(Me, EventArgs.Empty)
    End Sub

    Private Sub ucRichTextBoxWithActions_CheckForVariablesRequested(ByVal textElement As Inline, ByVal affectedText As String) _
        Handles _ucRichTextBoxWithActions.CheckForVariablesRequested
        ' `ResolveVariablesRequested` is raised only when parsing finds at least one result, so
        ' text without variables never reaches the host. Subscribers get the same element and text
        ' that `ReplaceVariables` takes.
        Dim variableParseResults = VariableParser.Parse(affectedText)
        If variableParseResults.Any() Then
            RaiseResolveVariablesRequested(textElement, affectedText, variableParseResults)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the default accessibility object so screen readers get the name kept on the inner
    ''' control.
    ''' </summary>
    Protected Overrides Function CreateAccessibilityInstance() As System.Windows.Forms.AccessibleObject
        Return New UserControlAccessibleObject(Me)
    End Function

    Private Class UserControlAccessibleObject
        Inherits System.Windows.Forms.Control.ControlAccessibleObject

        Private ReadOnly _ownerControl As WpfRichTextBoxWithActions

        Public Sub New(ByVal owner As WpfRichTextBoxWithActions)
            MyBase.New(owner)
            _ownerControl = owner
            ' When the accessibility object is created, the owner's `AccessibleName` is copied
            ' onto the inner control, keeping both in step from the start.
            Me._ownerControl._ucRichTextBoxWithActions.AccessibleName = _ownerControl.AccessibleName
        End Sub

        Public Overrides Property Name() As String
            Get
                Return _ownerControl.AccessibleName
            End Get
            Set(ByVal value As [String])
                ' The setter writes the inner control first and then the owner, whose property
                ' writes the same inner value again, so both names end up identical.
                _ownerControl._ucRichTextBoxWithActions.AccessibleName = value
                _ownerControl.AccessibleName = value
            End Set
        End Property

    End Class

End Class
