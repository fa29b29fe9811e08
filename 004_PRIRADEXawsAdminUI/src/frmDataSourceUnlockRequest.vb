Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.ApplicationSettings

''' <summary>
''' Displays the interface for confirming an unlock request.
''' </summary>
Public Class frmDataSourceUnlockRequest
    ''' <summary>
    ''' Occurs when the application is about to shut down.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">Contains no event data.</param>
    Public Event ApplicationShutdownRequested(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Indicates whether the <see cref="ApplicationShutdownRequested"/> event was raised.
    ''' </summary>
    Private _shutdownEventRaised As Boolean = False

    ''' <summary>
    ''' The time (in seconds) that remains before shutting down the application.
    ''' </summary>
    Private _remainingTime As Integer

    ''' <summary>
    ''' The current request details.
    ''' </summary>
    Private ReadOnly _details As UnlockRequestDetails

    ''' <summary>
    ''' The location of the parent window.
    ''' </summary>
    Private _parentWindowLocation As Point?

    ''' <summary>
    ''' The size of the parent window.
    ''' </summary>
    Private _parentWindowSize As Size?

    ''' <summary>
    ''' Creates a new instance of <see cref="frmDataSourceUnlockRequest"/>.
    ''' </summary>
    ''' <param name="details">The unlock request details.</param>
    ''' <param name="parentWindowLocation">The location of the parent window.</param>
    ''' <param name="parentWindowSize">The size of the parent window.</param>
    Public Sub New(ByVal details As UnlockRequestDetails, ByVal parentWindowLocation As Point?, ByVal parentWindowSize As Size?)
        _details = details
        _parentWindowLocation = parentWindowLocation
        _parentWindowSize = parentWindowSize

        ' The value is in seconds, because the timer ticks every 1000 ms. If it is zero or less,
        ' the first tick already starts the shutdown path.
        _remainingTime = UnlockRequestTime
        InitializeComponent()

        ' Display the user name and the PC name.
        lblDescription.Text = String.Format(lblDescription.Text,
                                            _details.UserName, _details.ComputerName)
        lblCountdownValue.Text = _remainingTime.ToString()
        tmrCountdown.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows a message that indicates that the application is about to 
    ''' shut down.
    ''' </summary>
    Private Sub ShowShuttingDownInfo()
        ' This runs on every tick after zero, so the panels are switched only once.
        If Not pnlShuttingdown.Visible Then
            pnlCountdownProgress.Visible = False
            pnlShuttingdown.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Handles the form load.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">Contains no event data.</param>
    Private Sub frmDataSourceUnlockRequest_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Position this form in the middle of the view.
        If _parentWindowLocation.HasValue Then _
            Me.Location = New Point(
                CInt(_parentWindowLocation.Value.X + (_parentWindowSize.Value.Width - Me.Width) / 2),
                CInt(_parentWindowLocation.Value.Y + (_parentWindowSize.Value.Height - Me.Height) / 2))
    End Sub

    ''' <summary>
    ''' Handles the form being shown.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">Contains no event data.</param>
    Private Sub frmDataSourceUnlockRequest_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' Bring this window on top of the screen.
        Activate()
        BringToFront()
    End Sub

    ''' <summary>
    ''' Handles that timer's tick.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">Contains no event data.</param>
    Private Sub tmrCountdown_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrCountdown.Tick
        _remainingTime -= 1
        ' The count keeps dropping below zero while shutdown is blocked. This keeps the label from
        ' showing negative numbers.
        If _remainingTime >= 0 Then lblCountdownValue.Text = _remainingTime.ToString()
        If _remainingTime <= 0 Then
            ' Make sure that the shutting down info is being shown.
            ShowShuttingDownInfo()

            ' Check if the app may be closed. In case it may, stop the countdown and notify
            ' the listeners that they must proceed to close the app.
            If Not IsShutdownBlocked Then
                ' While shutdown is blocked, the timer keeps running, so this check repeats every
                ' second until the application may close.
                tmrCountdown.Enabled = False
                ' The flag is set only when a listener exists. Without a listener, the form can
                ' still be closed normally.
                If ApplicationShutdownRequestedEvent IsNot Nothing Then
                    _shutdownEventRaised = True
                    ' Once this has been raised, FormClosing cancels every close except one caused
                    ' by Application.Exit().
                    RaiseEvent ApplicationShutdownRequested(Me, EventArgs.Empty)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles the stop unlock click.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">Contains no event data.</param>
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click
        lblDescription.Text = String.Format(My.Resources.Resources.frmDataSourceUnlockRequest_RequestRejectedMessage, _details.UserName)
        lblDescription.ForeColor = DefaultForeColor
        pnlCountdown.Visible = False

        ' Rejecting the request stops the countdown for good, because the button that restarts it
        ' is hidden below.
        tmrCountdown.Enabled = False
        btnStop.Visible = False
        btnShutdown.Visible = False
        btnClose.Visible = True
    End Sub

    ''' <summary>
    ''' Handles the close button's click.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">Contains not event data.</param>
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' After the shutdown event has been raised, FormClosing cancels this close.
        Close()
    End Sub

    ''' <summary>
    ''' Handles the shutdown button's click.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">Contains not event data.</param>
    Private Sub btnShutdown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShutdown.Click
        ' The next tick lowers this to -1, so the shutdown path runs within about one second
        ' rather than at once.
        _remainingTime = 0
        ' The timer may have been stopped, for example by a cancelled close, and the shutdown path
        ' needs ticks to run.
        If Not tmrCountdown.Enabled Then tmrCountdown.Enabled = True
        btnShutdown.Visible = False
        ShowShuttingDownInfo()
    End Sub

    ''' <summary>
    ''' Handles the form's closing.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">Contains event arguments.</param>
    Private Sub frmDataSourceUnlockRequest_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancel the closing event unless the close reason was an Application.Exit().
        e.Cancel = _shutdownEventRaised AndAlso Not (e.CloseReason = CloseReason.ApplicationExitCall)

        ' Stop the timer in case it is running.
        tmrCountdown.Enabled = False
    End Sub
End Class
