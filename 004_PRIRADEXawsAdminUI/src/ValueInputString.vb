' A single-line text editor whose Value is the trimmed text, with each text change raising
' ValueChanged. When IsBinary is set, CheckInput accepts text that matches the helper's hex octet
' pattern, or failing that a GUID or a SID string. The control's height is pinned to 22 and the
' text box follows its width.
Imports PRIRADEX.aws.Admin.Core
Imports System.Windows.Forms

Public Class ValueInputString
    Implements IValueInput(Of String)

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Event ValueChanged As IValueInput(Of String).ValueChangedEventHandler Implements IValueInput(Of String).ValueChanged

    Public Property IsBinary As Boolean = False

    Public Property Value As String Implements IValueInput(Of String).Value
        Get
            Return txtValue.Text.Trim
        End Get
        Set(value As String)
            txtValue.Text = value
        End Set
    End Property

    Public Function CheckInput() As Boolean Implements IValueInput(Of String).CheckInput
        If Me.IsBinary Then
            Dim v As String = txtValue.Text.Trim
            If Not DirectoryService.Helper.RegexHexOctetString.IsMatch(v) Then
                ' Lengths 36 and 38 are the dashed GUID forms without and with enclosing braces.
                ' The value is parsed only to test it, and a parse exception means invalid.
                If v.Length = 36 OrElse v.Length = 38 Then
                    Try
                        Dim vg As New Guid(v)
                    Catch ex As Exception
                        Return False
                    End Try
                ElseIf v.StartsWith("S", StringComparison.InvariantCultureIgnoreCase) Then
                    Try
                        Dim vg As New System.Security.Principal.SecurityIdentifier(v)
                    Catch ex As Exception
                        Return False
                    End Try
                Else
                    ' Text that fits no accepted form is rejected.
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    Private Sub ValueInputString_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Height is reset to 22 on each resize, so only the width can change.
        Me.Size = New Size(Me.Size.Width, 22)
    End Sub

    Private Sub txtValue_TextChanged(sender As Object, e As EventArgs) Handles txtValue.TextChanged
        RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub ValueInputString_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' The text box is kept as wide as the control.
        txtValue.Width = Me.Width
    End Sub
End Class
