''' <summary>
''' Splash form that fills in its version line on load and lets any thread set its status text or
''' close it, moving both onto the UI thread before touching controls.
''' </summary>
Public NotInheritable Class frmSplashScreen
    Public Property StatusText As String
        Get
            Return lblStatus.Text
        End Get
        Set(value As String)
            SetStatusText(value)
        End Set
    End Property


    Private Sub frmSplashScreen_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        lblVersion.Text = String.Format(lblVersion.Text, _
                                        Application.ProductVersion, _
                                        CType(Reflection.Assembly.GetExecutingAssembly.GetCustomAttributes(GetType(Reflection.AssemblyCopyrightAttribute), False)(0), Reflection.AssemblyCopyrightAttribute).Copyright)
        SetBitmap(My.Resources.Splash, 255)
    End Sub

    Private Sub SetStatusText(value As String)
        ' Invoke blocks the caller until the UI thread has set the text.
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String)(AddressOf SetStatusText), value)
            Exit Sub
        End If
        lblStatus.Text = value
        ' Calls SetBitmap with the Splash resource again after every status change.
        SetBitmap(My.Resources.Splash, 255)
    End Sub

    ''' <summary>
    ''' Shadows, so calls through a Form reference skip this marshaling.
    ''' </summary>
    Public Shadows Sub Close()
        If Me.InvokeRequired Then
            ' Same pattern as SetStatusText, so MyBase.Close runs only on the UI thread.
            Me.Invoke(New Action(AddressOf Close))
            Exit Sub
        End If
        MyBase.Close()
    End Sub
End Class
