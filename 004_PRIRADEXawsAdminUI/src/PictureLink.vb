Imports System.Windows.Forms
Imports System.Drawing

Public Class PictureLink
    Inherits PictureBox

    Private _enabledImage As Image

    Public Sub New()

    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        MyBase.OnEnabledChanged(e)

        If (Not Me.Enabled) Then
            If (Me.Image IsNot Nothing) Then
                ' Keep the current picture so that enabling the control again can put it back in
                ' place of the grayscale one.
                _enabledImage = Me.Image
                Me.Image = PRIRADEX.Utils.UI.Drawing.Bitmap.ConvertToGrayscale(Me.Image)
            End If
        Else
            If (_enabledImage IsNot Nothing) Then
                Me.Image = _enabledImage
            End If
        End If
    End Sub
End Class
