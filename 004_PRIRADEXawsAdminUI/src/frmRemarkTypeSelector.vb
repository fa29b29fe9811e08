' Dialog that lets the user pick a remark type: each of its two buttons stores a type and closes
' the dialog with OK, and the caller then reads RemarkType.
Imports PRIRADEX.aws.Admin.Core

Friend Class frmRemarkTypeSelector
    Private _remarkType As RemarkType
    ''' <summary>
    ''' Meaningful only after an OK result; otherwise it holds the enum's default value.
    ''' </summary>
    Public ReadOnly Property RemarkType() As RemarkType
        Get
            Return _remarkType
        End Get
    End Property

    Public Sub New()
        InitializeComponent()
        SetupUI()
    End Sub

    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.NoteAdd)
    End Sub

    Private Sub btnSelectTypeRemarkLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectTypeRemarkLink.Click
        _remarkType = RemarkType.ApplicationSpecific
        ' Setting DialogResult closes a modal form, so the type is assigned first.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnSelectTypeNotificationLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectTypeNotificationLink.Click
        _remarkType = RemarkType.General
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
