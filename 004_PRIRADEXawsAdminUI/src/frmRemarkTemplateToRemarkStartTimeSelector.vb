''' <summary>
''' A one-step dialog asks only for a start time. The picker gets the shared format and initial
''' focus, and the OK button sets DialogResult to OK. StartTime returns the picker's value
''' unchanged, seconds included, whereas the wizard form zeroes them.
''' </summary>
Public Class frmRemarkTemplateToRemarkStartTimeSelector

#Region " Fields "

    Public ReadOnly Property StartTime As Date
        Get
            Return dtpStartTime.Value
        End Get
    End Property

#End Region

#Region " Constructor "

#Region " New "
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupUI()

    End Sub
#End Region

#End Region

#Region " Methods "

#Region " SetupUI "
    Private Sub SetupUI()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.NoteAdd)
        Me.dtpStartTime.ApplyFormat(True)
        Me.dtpStartTime.Select()
    End Sub
#End Region

#End Region

#Region " Events "

#Region " Button "
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
#End Region

#End Region

End Class
