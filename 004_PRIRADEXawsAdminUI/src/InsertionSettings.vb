' A popup form for choosing an insertion duration: either the inherited default, whose source and
' value are shown on the global option, or a specific number of units or permanent. Show(control)
' places it at that control, kept inside the screen's working area. Every control edit raises
' SettingsChanged, and losing activation raises it once more and closes the form. Callers read
' InsertionDuration, where Nothing means use the default.
Imports PRIRADEX.aws.Admin.Core

Public Class InsertionSettings

    Public Enum Origin
        RemarkGroup
        Remark
    End Enum


    Public Sub New()
        ' 此调用是设计器所必需的。
        InitializeComponent()
    End Sub

#Region "Properties"

    ''' <summary>
    ''' The setter rewrites the global option's caption, so setting this property changes visible
    ''' text immediately.
    ''' </summary>
    Private _defaultValueOrigin As Origin = Origin.RemarkGroup

    Public Property DefaultValueOrigin As Origin
        Get
            Return _defaultValueOrigin
        End Get
        Set(value As Origin)
            _defaultValueOrigin = value
            RefreshDefaultValueOriginCaption()
        End Set
    End Property

    Private _defaultValue As Duration?

    Public Property DefaultValue As Duration?
        Get
            Return _defaultValue
        End Get
        Set(value As Duration?)
            _defaultValue = value
            RefreshDefaultValue()
        End Set
    End Property

    ''' <summary>
    ''' Has no backing field: the getter reads the controls directly, so the result is always the
    ''' current UI state.
    ''' </summary>
    Public Property InsertionDuration As Duration?
        Get
            If rdbDurationSpecificSetting.Checked Then
                If Not cbxInsertionDurationInfinity.Checked Then
                    Return New Duration(Convert.ToInt32(numInsertionDuration.Value))
                Else
                    Return Duration.Permanently()
                End If
            Else
                Return Nothing
            End If
        End Get
        Set(value As Duration?)
            ' Each control assignment below fires its change handler, so setting this property
            ' also raises SettingsChanged, possibly several times.
            If value.HasValue Then
                rdbDurationSpecificSetting.Checked = True
                If value.Value.IsPermanently Then
                    ' A permanent duration parks the number at Minimum; the checkbox handler then
                    ' disables the number box.
                    numInsertionDuration.Value = numInsertionDuration.Minimum
                    cbxInsertionDurationInfinity.Checked = True
                Else
                    ' Assigning a value outside the NumericUpDown's Minimum..Maximum range throws
                    ' ArgumentOutOfRangeException.
                    numInsertionDuration.Value = value.Value.Value.Value
                    cbxInsertionDurationInfinity.Checked = False
                End If
            Else
                numInsertionDuration.Value = numInsertionDuration.Minimum
                rdbGlobalSetting.Checked = True
            End If
        End Set
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' The form's top-left goes to the control's top-left on screen: first pushed right/down into
    ''' the work area, then pulled left/up if it would overflow. Example: work area right edge 1920,
    ''' X 1800, Width 300 gives 2100, so X becomes 1620. A form wider than the work area ends with
    ''' its left edge off-screen.
    ''' </summary>
    Public Overloads Sub Show(relativeControl As Control)
        Dim point As New Point(0, 0)
        point = relativeControl.PointToScreen(point)
        Dim workarea As Rectangle = Screen.FromControl(relativeControl).WorkingArea
        If point.X < workarea.X Then
            point.X = workarea.X
        End If
        If point.Y < workarea.Y Then
            point.Y = workarea.Y
        End If

        If point.X + Width > workarea.Right Then
            point.X -= (point.X + Width) - workarea.Right
        End If
        If point.Y + Height > workarea.Bottom Then
            point.Y -= (point.Y + Height) - workarea.Bottom
        End If

        ' Without Manual the form ignores Location and uses its default start position.
        StartPosition = FormStartPosition.Manual
        Location = point
        MyBase.Show()
    End Sub

#End Region

#Region "Events"

    Public Event SettingsChanged(sender As Object, e As EventArgs)

    Private Sub RaiseSettingsChangedEvent()
        RaiseEvent SettingsChanged(Me, EventArgs.Empty)
    End Sub

#End Region

#Region "PrivateMethods"

    Private Sub RefreshDefaultValue()
        If _defaultValue.HasValue Then
            lblGlobalSetting.Text = _defaultValue.Value.GetCaption()
            lblGlobalSetting.Visible = True
        Else
            lblGlobalSetting.Text = ""
            lblGlobalSetting.Visible = False
        End If
    End Sub

    Private Sub RefreshDefaultValueOriginCaption()
        rdbGlobalSetting.Text = If(_defaultValueOrigin = Origin.RemarkGroup, My.Resources.Resources.Common_Setting_DefaultFromRemarkGroup, My.Resources.Resources.Common_Setting_DefaultFromRemark)
    End Sub

#End Region

#Region "ControlEvents "
    Private Sub numInsertionDuration_ValueChanged(sender As Object, e As EventArgs) Handles numInsertionDuration.ValueChanged
        RaiseSettingsChangedEvent()
    End Sub

    ''' <summary>
    ''' Makes the form behave like a dropdown: clicking elsewhere commits once more and dismisses
    ''' it.
    ''' </summary>
    Private Sub InsertionSettings_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        RaiseSettingsChangedEvent()
        Me.Close()
    End Sub

    Private Sub cbxInsertionDurationInfinity_CheckedChanged(sender As Object, e As EventArgs) Handles cbxInsertionDurationInfinity.CheckedChanged
        numInsertionDuration.Enabled = Not cbxInsertionDurationInfinity.Checked
        RaiseSettingsChangedEvent()
    End Sub

    Private Sub rdbDurationSpecificSetting_CheckedChanged(sender As Object, e As EventArgs) Handles rdbDurationSpecificSetting.CheckedChanged
        flpDurationSpecificSetting.Enabled = rdbDurationSpecificSetting.Checked
        RaiseSettingsChangedEvent()
    End Sub

#End Region

    ''' <summary>
    ''' Enter and Escape both simply close; nothing is reverted, because every edit has already been
    ''' reported through SettingsChanged.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = Keys.Enter OrElse keyData = Keys.Escape Then
            Me.Close()
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
