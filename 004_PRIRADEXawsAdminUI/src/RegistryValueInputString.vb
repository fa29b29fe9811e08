Imports System.Text.RegularExpressions

Public Class RegistryValueInputString
    Implements IRegistryValueInput(Of String)

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Event ValueChanged As IRegistryValueInput(Of String).ValueChangedEventHandler Implements IRegistryValueInput(Of String).ValueChanged
    Private _singleLineHeight As Integer

    Private Const MultiLineMinimumLineCount As Integer = 5
    ''' <summary>
    ''' Needs at least one hex pair, each followed by exactly one space except the last, which may
    ''' take one trailing space: "0A 1B" matches, "0A1B" and "0A  1B" do not.
    ''' </summary>
    Private Shared ReadOnly RegexHexString As New Regex("^(([a-fA-F0-9]{2} {1})*[a-fA-F0-9]{2} ?)$", RegexOptions.IgnoreCase Or RegexOptions.Compiled)
    Private _isBinary As Boolean = False

#Disable Warning BC42301 ' XML comment block is not well-formed.
    ''' <summary>
    ''' Whenever this property is set to <see langword="True"/>, any validation will require the current
    '''  content of the control to formatted as a string of hexadecimal values.
    ''' </summary>
    Public Property IsBinary As Boolean
#Enable Warning BC42301 ' XML comment block is not well-formed.
        Get
            Return _isBinary
        End Get
        Set(value As Boolean)
            _isBinary = value
        End Set
    End Property

    Public Property Value As String Implements IRegistryValueInput(Of String).Value
        Get
            ' Binary text is trimmed so surrounding whitespace does not fail the pattern check in
            ' CheckInput.
            If IsBinary Then
                Return txtValue.Text.Trim()
            End If

            Return txtValue.Text
        End Get
        Set(value As String)
            txtValue.Text = value
        End Set
    End Property

    Private _isMultiline As Boolean = False

    Public Property IsMultiline As Boolean
        Get
            Return _isMultiline
        End Get
        Set(value As Boolean)
            _isMultiline = value
            UpdateControl()
        End Set
    End Property

#Disable Warning BC42301 ' XML comment block is not well-formed.
    ''' <summary>
    ''' If the property <see cref="IsBinary"/> is set to <see langword="True"/>, this method will verify that the
    '''  content of <see cref="Value"/> is empty or can be correctly parsed as an array of hexadecimal values.
    ''' When <see cref="IsBinary"/> is <see langword="False"/>, this method will always return <see langword="True"/>.
    ''' </summary>
    ''' <returns><see langword="True"/> when the current input can be converted in a eight-bit unsigned integer, <see langword="False"/> otherwise.</returns>
#Enable Warning BC42301 ' XML comment block is not well-formed.
    Public Function CheckInput() As Boolean Implements IRegistryValueInput(Of String).CheckInput

        If Not IsBinary Then
            Return True
        End If

        Dim input As String = Value

        ' Empty or whitespace-only input counts as valid.
        Return String.IsNullOrWhiteSpace(input) OrElse RegexHexString.IsMatch(input)
    End Function

    Private Sub UpdateControl()

        ' The first call records the single-line height before Multiline can change it, and later
        ' calls reuse it.
        If _singleLineHeight = 0 Then
            _singleLineHeight = txtValue.Height
        End If

        txtValue.Multiline = _isMultiline

        txtValue.ScrollBars = If(_isMultiline, ScrollBars.Vertical, ScrollBars.None)

        ' The width is kept; with a 22 px line, multi-line mode sets a minimum height of 110.
        Me.MinimumSize = New Size(Me.Width, If(_isMultiline, _singleLineHeight * MultiLineMinimumLineCount, _singleLineHeight))
    End Sub

    Private Sub ValueInputString_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Size = New Size(Size.Width, Size.Height)
    End Sub

    ''' <summary>
    ''' This also fires when Value is set from code, not just on typing.
    ''' </summary>
    Private Sub txtValue_TextChanged(sender As Object, e As EventArgs) Handles txtValue.TextChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ValueInputString_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        txtValue.Width = Me.Width
    End Sub
End Class
