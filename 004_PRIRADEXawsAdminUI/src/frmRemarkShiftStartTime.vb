' Provides a dialog that shifts the start time of one timed remark, either by a preset offset or
' to a chosen date and time. The constructor stores the remark and fills the offset list. Load
' then selects the date-time mode and sets the picker to the current minute. Picking an offset or
' editing the picker switches the radio buttons to match. On confirm, both modes pass a relative
' TimeSpan to the remark's ShiftStartTime.
Imports Priradex.aws.Admin.UI.Extensions
Imports PRIRADEX.aws.Admin.Core

Partial Public Class frmRemarkShiftStartTime

#Region " Private definitions "

    ''' <summary>
    ''' Holds one preset offset. Difference is the actual shift, while Value and Unit are used only
    ''' for display, so 48 hours is shown as 2 with a days unit.
    ''' </summary>
    Private Structure Offset

        Private ReadOnly _difference As TimeSpan
        Private ReadOnly _value As Integer
        Private ReadOnly _unit As String

        Public Sub New(ByVal difference As TimeSpan, ByVal value As Integer, ByVal unit As String)
            _difference = difference
            _value = value
            _unit = unit
        End Sub

        Public ReadOnly Property Difference() As TimeSpan
            Get
                Return _difference
            End Get
        End Property

        Public ReadOnly Property Value() As Integer
            Get
                Return _value
            End Get
        End Property

        Public ReadOnly Property Unit() As String
            Get
                Return _unit
            End Get
        End Property

        ''' <summary>
        ''' The combo box shows this text because LoadOffsets sets it as the DisplayMember, giving
        ''' the value, a space, and the unit string.
        ''' </summary>
        Public ReadOnly Property FullName() As String
            Get
                Return String.Format("{0} {1}", _value, _unit)
            End Get
        End Property

    End Structure

#End Region

#Region " Members "

    ''' <summary>
    ''' This remark is set once in the constructor. ChangeDate reads its StartTime and calls
    ''' ShiftStartTime on it.
    ''' </summary>
    Private ReadOnly _remark As ITimedRemark

#End Region

#Region " Constructor "

    Public Sub New(ByVal remark As ITimedRemark)
        InitializeComponent()
        _remark = remark
        SetupUI()
        ' Binding the list here can raise SelectedValueChanged, which checks rdbShiftByOffset.
        ' Load later checks the date-time mode, so that mode is the default when the dialog opens.
        LoadOffsets()
    End Sub

#End Region

#Region " Control events handlers "

    Private Sub frmRemarkChangeDate_Load(sender As Object, e As EventArgs) Handles Me.Load
        rdbShiftToDateTime.Checked = True

        Dim nowDate As DateTime = DateTime.Now
        ' Seconds and milliseconds are dropped. A current time of 14:37:52 becomes 14:37:00 on the
        ' same day. Setting the value also raises ValueChanged, which checks the date-time mode
        ' again.
        dtpStartTime.Value = New DateTime(nowDate.Year, nowDate.Month, nowDate.Day, nowDate.Hour, nowDate.Minute, 0)
    End Sub

    Private Sub cbxOffsets_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxOffsets.SelectedValueChanged
        ' Choosing an offset selects the offset mode, so the user does not have to check the radio
        ' button by hand.
        rdbShiftByOffset.Checked = True
    End Sub

    Private Sub dtpStartTime_ValueChanged(sender As Object, e As EventArgs) Handles dtpStartTime.ValueChanged
        rdbShiftToDateTime.Checked = True
    End Sub

    Private Sub btnChangeDate_Click(sender As Object, e As EventArgs) Handles btnChangeDate.Click
        ' The shift is applied before DialogResult is set. A modal dialog closes once DialogResult
        ' is set, so the remark is already changed when the caller gets OK.
        ChangeDate()
        Me.DialogResult = DialogResult.OK
    End Sub

#End Region

#Region " Helper methods "

    Private Sub SetupUI()
        Icon = NativeMethods.IconFromBitmap(My.Resources.Resources.DateShift)
        dtpStartTime.ApplyFormat(True, False)
    End Sub

    Private Sub ChangeDate()
        If rdbShiftByOffset.Checked Then
            ' No ValueMember is set, so SelectedValue is the bound Offset itself and can be cast
            ' directly.
            Dim selectedOffset As Offset = CType(cbxOffsets.SelectedValue, Offset)
            _remark.ShiftStartTime(selectedOffset.Difference)

        ElseIf rdbShiftToDateTime.Checked Then

            ' The absolute target time is turned into a relative shift. For a start time of 10:00
            ' and a picker value of 12:30, the remark is shifted by +2:30. A picker value earlier
            ' than the start time gives a negative shift.
            _remark.ShiftStartTime(dtpStartTime.Value - _remark.StartTime)

        End If
    End Sub

    Private Sub LoadOffsets()
        Dim offsets As New List(Of Offset)

        offsets.Add(New Offset(New TimeSpan(0, 5, 0), 5, My.Resources.Common_Unit_Minutes))
        offsets.Add(New Offset(New TimeSpan(0, 10, 0), 10, My.Resources.Common_Unit_Minutes))
        offsets.Add(New Offset(New TimeSpan(0, 15, 0), 15, My.Resources.Common_Unit_Minutes))
        offsets.Add(New Offset(New TimeSpan(0, 30, 0), 30, My.Resources.Common_Unit_Minutes))
        offsets.Add(New Offset(New TimeSpan(1, 0, 0), 1, My.Resources.Common_Unit_Hour))
        offsets.Add(New Offset(New TimeSpan(2, 0, 0), 2, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(3, 0, 0), 3, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(4, 0, 0), 4, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(5, 0, 0), 5, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(6, 0, 0), 6, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(7, 0, 0), 7, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(8, 0, 0), 8, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(9, 0, 0), 9, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(10, 0, 0), 10, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(11, 0, 0), 11, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(12, 0, 0), 12, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(18, 0, 0), 18, My.Resources.Common_Unit_Hours))
        offsets.Add(New Offset(New TimeSpan(24, 0, 0), 1, My.Resources.Common_Unit_Day))
        offsets.Add(New Offset(New TimeSpan(48, 0, 0), 2, My.Resources.Common_Unit_Days))
        offsets.Add(New Offset(New TimeSpan(72, 0, 0), 3, My.Resources.Common_Unit_Days))
        offsets.Add(New Offset(New TimeSpan(96, 0, 0), 4, My.Resources.Common_Unit_Days))
        offsets.Add(New Offset(New TimeSpan(168, 0, 0), 1, My.Resources.Common_Unit_Week))
        offsets.Add(New Offset(New TimeSpan(336, 0, 0), 2, My.Resources.Common_Unit_Weeks))

        ' Any items already in the list are removed before the offsets are bound. The list runs
        ' from 5 minutes to 2 weeks, in rising order of Difference.
        cbxOffsets.Items.Clear()
        cbxOffsets.DisplayMember = "FullName"
        cbxOffsets.DataSource = offsets
    End Sub

#End Region

End Class
