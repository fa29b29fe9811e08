Imports System.Windows.Forms

Public Class WaitPanel

    Private _container As ScrollableControl

#Region "Constructor"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Hidden until Show is called, so placing the panel on a form covers nothing early.
        MyBase.Visible = False
    End Sub

#End Region

#Region "Public functions"

    ''' <summary>
    ''' Zeigt dieses Userintrol über dem übergeben gehaltenen container an. Dabei wird die Containergröße automatisch berücksichtigt.
    ''' </summary>
    ''' <param name="container">Der Container, der beobachtet und bedeckt werden soll.</param>
    ''' <param name="information">Gibt an, welche Information das Steurelement enthalten soll.</param>
    ''' <param name="buttonAreaHeight">Optional: Gibt an, wieviel Platz für die Buttonleise ausgelassen wird.</param>
    Public Overloads Sub Show(container As ScrollableControl, information As String, Optional buttonAreaHeight As Integer = 0)
        _container = container

        ' Repeated calls with the same container reuse this instance instead of adding it twice.
        If Not _container.Controls.Contains(Me) Then _container.Controls.Add(Me)
        Width = _container.ClientSize.Width
        ' Leaves the bottom strip uncovered, e.g. client height 300 with buttonAreaHeight 40 gives
        ' a 260 high overlay, so the button bar stays usable.
        Height = _container.ClientSize.Height - buttonAreaHeight
        Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        ' Text anpassen
        lblInformation.Text = information

        pgbProgress.Enabled = True
        ' The designer disables the bar with speed 0, so the marquee only runs after Show.
        pgbProgress.MarqueeAnimationSpeed = 10
        pgbProgress.Style = ProgressBarStyle.Marquee

        ' Puts the overlay above controls added to the container before it.
        BringToFront()
        MyBase.Show()
    End Sub

    ''' <summary>
    ''' Erlaubt es die aktuelle Information zu ändern. Der Container und die Größe bleiben erhalten.
    ''' </summary>
    ''' <param name="information"></param>
    Public Sub UpdateInformation(information As String)
        ' Text anpassen
        lblInformation.Text = information

    End Sub

#End Region

End Class
