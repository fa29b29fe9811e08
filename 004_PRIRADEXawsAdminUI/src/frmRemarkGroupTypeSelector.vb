Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Asks which kind of message group is created: for desktop clients or for mobile clients.
''' </summary>
Public Class frmRemarkGroupTypeSelector

    Public ReadOnly Property GroupType As RemarkGroupType
        Get
            Return If(rdbMobile.Checked, RemarkGroupType.Mobile, RemarkGroupType.Default)
        End Get
    End Property

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        rdbDefault.Checked = True
    End Sub

End Class
