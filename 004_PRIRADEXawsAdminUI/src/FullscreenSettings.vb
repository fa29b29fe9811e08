''' <summary>
'''   Provides a Form for Fullscreen specific settings.
''' </summary>
Public Class FullscreenSettings
    Public Sub New()
        InitializeComponent()
        flpCountdownSpecificSetting.Enabled = rdbCountdownSpecificSetting.Checked
    End Sub


    ''' <summary>
    '''   Shows the Form next to the given <see cref="Control"/>.
    ''' </summary>
    ''' <param name="relativeControl">
    '''   The Control which is used to position this Form next to it.
    ''' </param>
    Public Overloads Sub Show(relativeControl As Control)
        ' Berechnung der Position
        Dim position As Point = relativeControl.PointToScreen(New Point(relativeControl.Width, 0))

        ' Holen der Arbeitsfläche des Monitors des Controls
        Dim workingArea As Rectangle = Screen.FromControl(relativeControl).WorkingArea

        ' Bei Bedarf anpassen
        If (position.X < workingArea.X) Then position.X = workingArea.X
        If (position.Y < workingArea.Y) Then position.Y = workingArea.Y
        ' Runs after the left and top clamps. Example: right edge 1920, X 1800, Width 200 gives X
        ' 1720. A form wider than the working area therefore ends up left of its edge.
        If (position.X + Width > workingArea.Right) Then position.X -= (position.X + Width - workingArea.Right)
        If (position.Y + Height > workingArea.Bottom) Then position.Y -= (position.Y + Height - workingArea.Bottom)

        ' Verschieben wir uns
        StartPosition = FormStartPosition.Manual
        Location = position

        ' Modeless; the Deactivate handler closes the form once focus leaves it.
        Show()
    End Sub


    ''' <summary>
    '''   Where does the <see cref="DefaultValue"/> come from?
    ''' </summary>
    Public Enum Origin
        RemarkGroup
        Remark
    End Enum


    ''' <summary>
    '''   Holds where the <see cref="DefaultValue"/> comes from. 
    '''   The caption is updated when the origin is changed.
    ''' </summary>
    Public Property DefaultValueOrigin As Origin
        Get
            Return _defaultValueOrigin
        End Get
        Set(value As Origin)
            _defaultValueOrigin = value

            ' The radio caption is only refreshed here; the field's initial RemarkGroup value does
            ' not set it.
            RefreshDefaultValueOriginCaption()
        End Set
    End Property
    Private _defaultValueOrigin As Origin = Origin.RemarkGroup


    ''' <summary>
    '''   Holds the default Value.
    ''' </summary>
    Public Property DefaultValue As Integer?
        Get
            Return _defaultValue
        End Get
        Set(value As Integer?)
            ' Null stores 0 and hides the caption instead of showing a duration.
            If (value.HasValue) Then
                ' Wert hevorheben
                _defaultValue = value.Value

                ' Als String .. sag mal Int32 hast du gar keinen passenden Format-String? ..
                lblGlobalSetting.Text = CInt(_defaultValue).GetDurationCaption()
                lblGlobalSetting.Visible = True
            Else
                ' Wert ersetzen
                _defaultValue = 0

                ' Caption entfernen, ausblenden
                lblGlobalSetting.Text = ""
                lblGlobalSetting.Visible = False
            End If
        End Set
    End Property
    Private _defaultValue As Integer = 0


    ''' <summary>
    '''   Holds the current value for the fullscreen countdown
    ''' </summary>
    Public Property FullscreenCountdown As Integer?
        Get
            ' Returns Nothing whenever the inherited option is chosen, whatever the number shows.
            If (rdbCountdownSpecificSetting.Checked) Then
                Return CInt(numFullscreenCountdown.Value)
            Else
                Return Nothing
            End If
        End Get
        Set(value As Integer?)
            If (value.HasValue) Then
                rdbCountdownSpecificSetting.Checked = True

                ' -1 is shown as 0, so reading the property back gives 0, not -1. Other values
                ' must lie in 0 to 30, or NumericUpDown throws.
                If (value.Value = -1) Then
                    numFullscreenCountdown.Value = 0
                Else
                    numFullscreenCountdown.Value = value.Value
                End If
            Else
                ' Null only presets the number; the radio selection is left as it is. Assign
                ' DefaultValue first, or 0 is used.
                numFullscreenCountdown.Value = _defaultValue
            End If
        End Set
    End Property

    ''' <summary>
    '''   Raises the <see cref="SettingsChanged"/> event
    ''' </summary>
    Private Sub RaiseSettingsChangedEvent()
        If (SettingsChangedEvent IsNot Nothing) Then RaiseEvent SettingsChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    '''   Event which is fired when one of the user setting changes
    ''' </summary>
    Public Event SettingsChanged(sender As Object, e As EventArgs)


    ''' <summary>
    '''   Updates the caption for radio button which uses the default 
    '''   value from upper level menus
    ''' </summary>
    Private Sub RefreshDefaultValueOriginCaption()
        If (_defaultValueOrigin = Origin.RemarkGroup) Then
            rdbGlobalSetting.Text = My.Resources.Common_Setting_DefaultFromRemarkGroup
        Else
            rdbGlobalSetting.Text = My.Resources.Common_Setting_DefaultFromRemark
        End If
    End Sub


    Private Sub numFullscreenCountdown_ValueChanged(sender As Object, e As EventArgs) Handles numFullscreenCountdown.ValueChanged
        ' Also fires while the inherited option is selected and when FullscreenCountdown is
        ' assigned.
        RaiseSettingsChangedEvent()
    End Sub

    ''' <summary>
    ''' Closing a form shown with Show disposes it, so each popup instance can be shown only once.
    ''' </summary>
    Private Sub FullscreenSettings_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        ' Event raus, schliessen
        RaiseSettingsChangedEvent()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Both radios share one container, so this handler sees every switch in either direction.
    ''' </summary>
    Private Sub rdbCountdownSpecificSetting_CheckedChanged(sender As Object, e As EventArgs) Handles rdbCountdownSpecificSetting.CheckedChanged
        ' Steuerelemente aktivieren
        flpCountdownSpecificSetting.Enabled = rdbCountdownSpecificSetting.Checked

        ' Auswahl hat sich geändert, Event rausfeuern..
        RaiseSettingsChangedEvent()
    End Sub

    ''' <summary>
    ''' Processes a command key.
    ''' </summary>
    ''' <param name="msg">A <see cref="System.Windows.Forms.Message">Message</see>, passed by
    ''' reference, that represents the window message to process.</param>
    ''' <param name="keyData">One of the <see cref="System.Windows.Forms.Keys">Keys</see> values
    ''' that represents the key to process.</param>
    ''' <returns><b>true</b> to indicate that the message was handled by this procedure;
    ''' otherwise, <b>false</b>.</returns>
    ''' <remarks>This procedure is used to handle special command keys, such as Enter or Esc. 
    ''' The easiest way to handle these keys is to intercept them with this procedure and 
    ''' then perform the necessary actions when these keys are pressed.</remarks>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Escape does not revert anything; changes were already reported through SettingsChanged.
        If (keyData = Keys.Enter OrElse keyData = Keys.Escape) Then
            Me.Close()
            Return True ' did already process tne key
        End If

        ' otherwise process by base type
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
