Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>
''' Provides a callout message.
''' </summary>
Public Partial Class CalloutProvider

    Private Const AnimationSteps As Integer = 4
    ''' <summary>
    ''' Defines the link color. (#3399ff)
    ''' </summary>
    Private Const LinkDefaultColor As String = "#3399ff"
    ''' <summary>
    ''' Stores the padding.
    ''' </summary>
    ''' <remarks>The forms default padding is stored, as we modify it. This local variable is used to restore the forms default value.</remarks>
    Private _padding As Padding
    ''' <summary>
    ''' Provides the animation timer.
    ''' </summary>
    Private ReadOnly _animationTimer As Timer
    ''' <summary>
    ''' Automatically close the window.
    ''' </summary>
    Private _timerAutoClose As Timer

    ''' <summary>
    ''' Provides a reference to the scrollable control, which displayes the callout control.
    ''' </summary>
    Private _container As ScrollableControl

    ''' <summary>
    ''' Stores the link color.
    ''' </summary>
    Private _linkColor As Color = ColorTranslator.FromHtml(LinkDefaultColor)

    ''' <summary>
    ''' Provides a variable, if the parent resize event is subscribed to.
    ''' </summary>
    Private _resizeEventSubscribed As Boolean = False

    ''' <summary>
    ''' Provides a variabel, if we animate forwards or backwoards.
    ''' </summary>
    ''' <remarks>
    ''' Animate forwards means, that we moved the callout control from the top to the visible area, which makes it visible for the user.
    ''' Animate backwards means, that we move the callout control back to the top, which will be result in the control being invisible for the user.
    ''' </remarks>
    Private _doForwardAnimation As Boolean = True

    Private ReadOnly _overlapParentContent As Boolean

    ''' <summary>
    ''' Initializes a new instance of the <see cref="CalloutProvider"/> class.
    ''' </summary>
    Public Sub New()
        Me.New(False)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="CalloutProvider" /> class.
    ''' </summary>
    ''' <param name="overlapParentContent">if set to <c>true</c> [overlap parent content].</param>
    Public Sub New(overlapParentContent As Boolean)
        InitializeComponent()
        TabStop = True
        ' Ticks about every 10 ms (4 * 2 + 2), and each tick moves the control by AnimationSteps
        ' pixels.
        _animationTimer = New Timer With {.Interval = AnimationSteps * 2 + 2}
        AddHandler _animationTimer.Tick, AddressOf OnAnimationTimerElapsed
        _overlapParentContent = overlapParentContent
        Visible = False
        UpdateLinkColor()
    End Sub

    Private Sub OnCalloutDisposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Disposing a timer also stops it, so no tick runs on the disposed control.
        _animationTimer.Dispose()
        _timerAutoClose?.Dispose()
    End Sub

    Public ReadOnly Property OverlapParentContent As Boolean
        Get
            Return _overlapParentContent
        End Get
    End Property

    ''' <summary>
    ''' Given in milliseconds, as it is used for the auto-close timer interval. 5000 is five
    ''' seconds.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property DisplayDuration As Integer = 5000

    ''' <summary>
    ''' Gets or sets the color of the link.
    ''' </summary>
    <Browsable(True)>
    <Category("Appearance")>
    <DefaultValue(GetType(Color), LinkDefaultColor)>
    Public Property LinkColor As Color
        Get
            Return _linkColor
        End Get
        Set(value As Color)
            _linkColor = value
            UpdateLinkColor()
        End Set
    End Property

    ''' <summary>
    ''' Shows the specified callout control.
    ''' </summary>
    ''' <param name="parentContainer">Provides the parentcontainer, where the control should be added to.</param>
    ''' <param name="title">Defines the title.</param>
    ''' <param name="message">Defines the message.</param>
    ''' <param name="linkText">Defines the link caption.</param>
    ''' <param name="linkTarget">Defines the link target.</param>
    ''' <param name="autoClose">if set to <c>true</c>, the window gets automatically closed 5 seconds after the animation was finished.</param>
    ''' <remarks>
    ''' Displays a callout window, which gets animated from bottom to top.
    ''' </remarks>
    Public Sub Show(
                   parentContainer As ScrollableControl, title As String, message As String, linkText As String, linkTarget As Uri, Optional autoClose As Boolean = False)
        _animationTimer.Stop()
        _container = parentContainer

        If Not _container.Controls.Contains(Me) Then
            _container.Controls.Add(Me)
        End If

        ' Restores the container padding from the previous Show before it is captured again below.
        ' Otherwise the padded value would be saved, and the top padding would grow with every
        ' Show.
        If Visible Then
            HideWithoutAnimation()
        End If

        ' The link is shown only when both a caption and a target are given.
        Dim displayLink = Not String.IsNullOrWhiteSpace(linkText) AndAlso linkTarget IsNot Nothing

        Width = _container.ClientSize.Width

        _padding = New Padding(_container.Padding.Left, _container.Padding.Top, _container.Padding.Right,
                              _container.Padding.Bottom)

        Left = 0
        BringToFront()
        lblCaption.Text = title
        lblDescription.Text = message
        If displayLink Then
            lblLink.Visible = True
            lblLink.Text = linkText
            lblLink.Tag = linkTarget
        Else
            lblLink.Visible = False
        End If

        ' Must run before Height is read below, so the padding and the start position use the
        ' height for the new text.
        SetPreferredSize()

        If Not _overlapParentContent Then
            ' Pushes the container content down by the callout height. The padding is restored
            ' from _padding when hiding.
            _container.Padding = New Padding(_container.Padding.Left, Height + _container.Padding.Top,
                                             _container.Padding.Right, _container.Padding.Bottom)
        End If

        ' Subscribed once per show cycle. Hide removes the handler and clears the flag.
        If Not _resizeEventSubscribed Then
            AddHandler _container.Resize, AddressOf ContainerResizeHandler
            _resizeEventSubscribed = True
        End If

        ' Starts fully above the visible area, and the animation moves it down to 0.
        Top = -Height
        MyBase.Show()

        ' A new timer is created but not started here, and DisplayDuration is read only at
        ' creation. An existing timer restarts its full interval.
        If autoClose Then
            If _timerAutoClose Is Nothing Then
                _timerAutoClose = New Timer With {.Interval = DisplayDuration}
                AddHandler _timerAutoClose.Tick, AddressOf AutoCloseWindow
            Else
                _timerAutoClose.Stop()
                _timerAutoClose.Start()
            End If
        ElseIf _timerAutoClose IsNot Nothing Then
            _timerAutoClose.Stop()
            RemoveHandler _timerAutoClose.Tick, AddressOf AutoCloseWindow
            _timerAutoClose = Nothing
        End If

        _doForwardAnimation = True
        _animationTimer.Start()
    End Sub

    Private Sub ContainerResizeHandler(sender As Object, args As EventArgs)
        SetPreferredSize()
    End Sub

    Private Sub SetPreferredSize()
        ' A height of 0 leaves the height unconstrained, so the layout wraps to the container
        ' width. Equal minimum and maximum then pin the size to that result.
        Dim preferredSize = tlpMain.GetPreferredSize(New Size(_container.ClientSize.Width, 0))
        Dim minimumSize As New Size(_container.ClientSize.Width, preferredSize.Height)
        Me.MinimumSize = minimumSize
        Me.MaximumSize = minimumSize
    End Sub

    ''' <summary>
    ''' Shows the specified callout control.
    ''' </summary>
    ''' <param name="parentContainer">Provides the parentcontainer, where the control should be added to.</param>
    ''' <param name="title">Defines the title.</param>
    ''' <param name="message">Defines the message.</param>
    ''' <param name="autoClose">if set to <c>true</c>, the window gets automatically closed 5 seconds after the animation was finished.</param>
    ''' <remarks>Calls the overloaded Show method, which also takes a link as a parameter.</remarks>
    Public Sub Show(parentContainer As ScrollableControl, title As String, message As String, Optional autoClose As Boolean = False)
        Show(parentContainer, title, message, String.Empty, Nothing, autoClose)
    End Sub

    Private Sub Animate()
        ' Snaps to 0 once less than one step remains. Example: with Height 89 the control starts
        ' at Top -89, reaches -1 after 22 ticks and is set to 0 on the 23rd.
        If -Top < AnimationSteps Then
            Top = 0
            _animationTimer.Stop()

            ' The auto-close countdown only starts once the slide-in has finished. It is Nothing
            ' when the last Show requested no auto-close.
            _timerAutoClose?.Start()

            Return
        End If
        Top += AnimationSteps
    End Sub

    Private Sub AutoCloseWindow(sender As Object, e As EventArgs)
        _timerAutoClose.Stop()
        Hide()
    End Sub

    Private Sub AnimateBackwards()
        ' Overshoots by up to one step, then snaps to exactly -Height.
        If Top < Height * -1 Then
            Top = -Height
            _animationTimer.Stop()

            ' Padding is restored and the control removed only while the container still has a
            ' handle.
            If _container IsNot Nothing AndAlso _container.IsHandleCreated Then
                If Not _overlapParentContent Then
                    _container.Padding = _padding
                End If

                _container.Controls.Remove(Me)
                ' With no container left, the next Hide hides immediately instead of animating.
                _container = Nothing
            End If

            MyBase.Hide()
            Return
        End If

        Top -= AnimationSteps

    End Sub

    ''' <summary>
    ''' Shadows, not Overrides: a call through a Control reference runs the base Hide and skips the
    ''' animation and the cleanup.
    ''' </summary>
    Public Shadows Sub Hide()
        If _timerAutoClose IsNot Nothing Then
            _timerAutoClose.Stop()
            ' Dropping the timer means the next Show with autoClose creates a fresh one with the
            ' current DisplayDuration.
            RemoveHandler _timerAutoClose.Tick, AddressOf AutoCloseWindow
            _timerAutoClose = Nothing
        End If

        If _container IsNot Nothing Then
            RemoveHandler _container.Resize, AddressOf ContainerResizeHandler
            _resizeEventSubscribed = False

            _doForwardAnimation = False
            _animationTimer.Start()

        Else
            MyBase.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Only valid after Show has set _container and _padding. The control stays in the container
    ''' for reuse.
    ''' </summary>
    Private Sub HideWithoutAnimation()
        MyBase.Hide()

        If Not _overlapParentContent Then
            _container.Padding = _padding
        End If
    End Sub

    Private Sub UpdateLinkColor()
        lblLink.ActiveLinkColor = _linkColor
        lblLink.LinkColor = _linkColor
        lblLink.VisitedLinkColor = _linkColor
    End Sub

#Region "Form events"

    ''' <summary>
    ''' Occurs when the animation timer elapses and the animation has to occur.
    ''' </summary>
    ''' <param name="sender">The timer.</param>
    ''' <param name="e">The event arguments.</param>
    Private Sub OnAnimationTimerElapsed(sender As Object, e As EventArgs)
        If _doForwardAnimation Then
            Animate()
        Else
            AnimateBackwards()
        End If
    End Sub

    Private Sub pbxHide_Click(sender As Object, e As EventArgs) Handles pbxHide.Click
        Hide()
    End Sub

    Private Sub pbxHide_MouseEnter(sender As Object, e As EventArgs) Handles pbxHide.MouseEnter
        pbxHide.Image = My.Resources.CalloutCloseHover
    End Sub

    Private Sub pbxHide_MouseLeave(sender As Object, e As EventArgs) Handles pbxHide.MouseLeave
        pbxHide.Image = My.Resources.CalloutClose
    End Sub

    Private Sub fplCallout_MouseEnter(sender As Object, e As EventArgs)
        If _timerAutoClose IsNot Nothing Then
            _timerAutoClose.Stop()
        End If
    End Sub

    Private Sub fplCallout_MouseLeave(sender As Object, e As EventArgs)
        Dim p = PointToClient(Cursor.Position)

        ' Restarts the countdown only when the cursor has left the whole control, not when it has
        ' merely moved onto a child.
        If Not DisplayRectangle.Contains(p) Then
            If _timerAutoClose IsNot Nothing Then
                _timerAutoClose.Start()
            End If
        End If
    End Sub

    Private Sub lblLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblLink.LinkClicked
        ' Tag holds the Uri set in Show, and the link is only visible when that Uri is not
        ' Nothing.
        Process.Start(CType(lblLink.Tag, Uri).ToString)
    End Sub

#End Region


#Region "Keyboard events"

    ''' <summary>
    ''' Escape is caught here so it closes the callout even when focus is on a child control.
    ''' Returning True stops further handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = Keys.Escape Then
            Hide()
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

#End Region

End Class
