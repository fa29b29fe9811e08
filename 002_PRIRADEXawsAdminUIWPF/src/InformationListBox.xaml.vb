' Code-behind for a list control. It catches hyperlink navigation requests that bubble up from its
' content and re-raises each one as NavigationRequested, carrying the target URI.
Imports System.Windows.Documents
Imports System.Windows.Navigation

Public Class InformationListBox
    Public Event NavigationRequested(uri As Uri)
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub
    Protected Overrides Sub OnInitialized(e As EventArgs)
        MyBase.OnInitialized(e)
        Me.AddHandler(Hyperlink.RequestNavigateEvent, New RequestNavigateEventHandler(AddressOf HandleRequestNavigate))
    End Sub

    Private Sub HandleRequestNavigate(sender As Object, e As RequestNavigateEventArgs)
        RaiseEvent NavigationRequested(e.Uri)
    End Sub
End Class
