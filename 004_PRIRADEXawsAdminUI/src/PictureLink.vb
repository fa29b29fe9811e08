' Shows a grayscale copy of its image while disabled and restores the original on re-enable,
' disposing the copy.
Imports System.Windows.Forms
Imports System.Drawing

Public Class PictureLink
    Inherits PictureBox

    Private _enabledImage As Image
    Private _grayscaleImage As Image

    Public Sub New()

    End Sub

    Protected Overrides Sub OnEnabledChanged(ByVal e As System.EventArgs)
        MyBase.OnEnabledChanged(e)

        If (Not Me.Enabled) Then
            If (Me.Image IsNot Nothing) Then
                ' Keeps the original for restoring.
                _enabledImage = Me.Image
                _grayscaleImage = PRIRADEX.Utils.UI.Drawing.Bitmap.ConvertToGrayscale(Me.Image)
                Me.Image = _grayscaleImage
            End If
        Else
            If (_enabledImage IsNot Nothing) Then
                ' Restores only if the copy is still shown, so an image set while disabled is
                ' kept.
                If (Me.Image Is _grayscaleImage) Then Me.Image = _enabledImage
                _grayscaleImage.Dispose()
                _grayscaleImage = Nothing
                _enabledImage = Nothing
            End If
        End If
    End Sub
End Class
