' A bordered panel showing a loading message that re-centers itself in its parent whenever its own
' size changes. The border is the control's own background showing through its Padding around the
' inner layout, so BorderColor sets that background while BackColor colors only the inner layout.
Imports System.ComponentModel

Public Class LoadingPanel

    Public Sub New()
        InitializeComponent()
        lblText.Text = String.Empty
    End Sub

    <Category("LoadingPanel"), DefaultValue(""), Localizable(True)>
    Public Shadows Property Text As String
        Get
            Return lblText.Text
        End Get
        Set(value As String)
            lblText.Text = value
        End Set
    End Property

    <Category("LoadingPanel")>
    Public Shadows Property BackColor As Color
        Get
            Return tlpContent.BackColor
        End Get
        Set(value As Color)
            tlpContent.BackColor = value
        End Set
    End Property

    <Category("LoadingPanel")>
    Public Property BorderWidth As Integer
        Get
            ' Padding.All returns -1 when the four sides differ.
            Return Me.Padding.All
        End Get
        Set(value As Integer)
            Me.Padding = New Padding(value)
        End Set
    End Property

    <Category("LoadingPanel")>
    Public Shadows Property BorderColor As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(value As Color)
            MyBase.BackColor = value
        End Set
    End Property

    Private Sub CenterContent()
        If Parent IsNot Nothing Then
            ' Centers only when this panel resizes, not the parent. Example: parent 400 wide,
            ' panel 200 gives X 100; a panel larger than the parent gets a negative position.
            Location = New Point(CInt((Parent.Width - Width) / 2), CInt((Parent.Height - Height) / 2))
        End If
    End Sub

    Private Sub LoadingPanel_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        CenterContent()
    End Sub
End Class
