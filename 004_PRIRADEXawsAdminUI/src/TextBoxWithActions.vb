Imports System.ComponentModel

''' <summary>
''' A text box with a button that lets the user pick a text used before
''' (SelectingExistingTextClicked).
''' </summary>
<DefaultEvent("SelectingExistingTextClicked")>
Public Class TextBoxWithActions
    Inherits UserControl

    Public Event SelectingExistingTextClicked(sender As Object, e As EventArgs)

    ''' <summary>
    ''' The inner box holds the text, and Text and MaxLength pass straight through to it.
    ''' </summary>
    Private ReadOnly txtContent As New EnhancedTextBox With {.Dock = DockStyle.Fill}
    Private WithEvents btnSelectExistingText As New ImageButton With {.Dock = DockStyle.Right, .Text = "…", .Width = 24}

    Public Sub New()
        MyBase.New()
        Controls.Add(txtContent)
        Controls.Add(btnSelectExistingText)
        ' The control's height is set to the inner box's preferred single-line height.
        Height = txtContent.PreferredHeight
        ' The inner TextChanged is re-raised as this control's TextChanged, so handlers attached
        ' to the user control see typing.
        AddHandler txtContent.TextChanged, Sub(sender, e) OnTextChanged(e)
    End Sub

    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return txtContent.Text
        End Get
        Set(value As String)
            txtContent.Text = value
        End Set
    End Property

    <DefaultValue(32767)>
    Public Property MaxLength As Integer
        Get
            Return txtContent.MaxLength
        End Get
        Set(value As Integer)
            txtContent.MaxLength = value
        End Set
    End Property

    ''' <summary>
    ''' Select is shadowed so that focus and selection go to the inner text box rather than to the
    ''' user control.
    ''' </summary>
    Public Shadows Sub [Select]()
        txtContent.Select()
    End Sub

    Public Shadows Sub [Select](start As Integer, length As Integer)
        txtContent.Select(start, length)
    End Sub

    ''' <summary>
    ''' The control only signals the click. Choosing a text and setting it is left to the event
    ''' handler.
    ''' </summary>
    Private Sub btnSelectExistingText_Click(sender As Object, e As EventArgs) Handles btnSelectExistingText.Click
        RaiseEvent SelectingExistingTextClicked(Me, EventArgs.Empty)
    End Sub
End Class
