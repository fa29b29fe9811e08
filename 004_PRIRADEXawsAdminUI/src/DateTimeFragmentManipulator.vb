''' <summary>
''' Shows a small pop-up form for editing one date/time fragment's manipulation (dynamic offset,
''' fixed value or, for days only, an end-of-month choice). The constructor sets the value ranges
''' and combo items for the fragment, then loads any existing manipulation into the controls. Apply
''' validates the input against the range of the checked option, builds a new manipulation, raises
''' ManipulationSaved and closes. Reset clears the manipulation to Nothing and raises the same
''' event. Cancel, or losing focus through Deactivate, closes without raising it. Callers read
''' Manipulation from the ManipulationSaved handler.
''' </summary>
Public Class DateTimeFragmentManipulator
    Public Event ManipulationSaved(ByVal sender As Object, ByVal e As EventArgs)

    Private _minimumDynamicValue As Integer
    Private _maximumDynamicValue As Integer

    ''' <summary>
    ''' Gives the lower bound for the checked option. It returns 0 when neither the dynamic nor the
    ''' fixed option is checked; the end-of-month path never reaches the range check.
    ''' </summary>
    Private ReadOnly Property MinimumValue() As Integer
        Get
            If rdbDynamicValue.Checked Then
                Return _minimumDynamicValue
            Else
                If rdbFixValue.Checked Then
                    Return _minimumFixValue
                Else
                    Return 0
                End If
            End If
        End Get
    End Property

    Private ReadOnly Property MaximumValue() As Integer
        Get
            If rdbDynamicValue.Checked Then
                Return _maximumDynamicValue
            Else
                If rdbFixValue.Checked Then
                    Return _maximumFixValue
                Else
                    Return 0
                End If
            End If
        End Get
    End Property

    Private _minimumFixValue As Integer
    Private _maximumFixValue As Integer

    ''' <summary>
    ''' Holds the manipulation passed in, used only to fill the controls. _manipulation holds the
    ''' result and stays Nothing until Apply succeeds.
    ''' </summary>
    Private _initialManipulation As Core.IDateTimeFragmentManipulation
    Private _fragment As Core.DateTimeFragment
    Private _manipulation As Core.IDateTimeFragmentManipulation
    Public ReadOnly Property Manipulation As Core.IDateTimeFragmentManipulation
        Get
            Return _manipulation
        End Get
    End Property
    Public ReadOnly Property Fragment As Core.DateTimeFragment
        Get
            Return _fragment
        End Get
    End Property

#Region "Constructor"
    Public Sub New(ByVal fragment As Core.DateTimeFragment, ByVal manipulation As Core.IDateTimeFragmentManipulation)
        InitializeComponent()

        _fragment = fragment
        _initialManipulation = manipulation

        ' The combo must be filled before UpdateValues runs, or an end-of-month item could not be
        ' selected.
        UpdateInputRestrictions()
        UpdateValues()
    End Sub
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Opens the form just below relativeControl, kept inside the working area of that control's
    ''' screen.
    ''' </summary>
    Public Overloads Sub Show(ByVal relativeControl As Control)
        Dim location As Point = relativeControl.PointToScreen(New Point(0, relativeControl.Size.Height))
        Dim screenBounds As Rectangle = Screen.FromControl(relativeControl).WorkingArea

        If location.X < screenBounds.X Then
            location.X = screenBounds.X
        End If
        If location.Y < screenBounds.Y Then
            location.Y = screenBounds.Y
        End If

        ' Shifts left by the overflow so the right edge meets the screen edge. For example,
        ' X=1900, Width=300, Right=1920 gives 1900-(2200-1920)=1620.
        If (location.X + Me.Width) > screenBounds.Right Then
            location.X = location.X - (((location.X + Me.Width) - screenBounds.Right))
        End If
        If (location.Y + Me.Height) > screenBounds.Bottom Then
            location.Y = location.Y - (((location.Y + Me.Height) - screenBounds.Bottom))
        End If

        ' Manual start position is needed, or the assigned Location would be ignored when the form
        ' opens.
        Me.StartPosition = FormStartPosition.Manual
        Me.Location = location

        MyBase.Show()
    End Sub
#End Region

#Region "Private Methods - Methods"
#Region "GetSelectedManipulationType"
    ''' <summary>
    ''' Falls back to DynamicValue when neither the fixed nor the end-of-month option is checked.
    ''' </summary>
    Private Function GetSelectedManipulationType() As Core.DateTimeFragmentManipulationType
        If rdbFixValue.Checked Then
            Return Core.DateTimeFragmentManipulationType.FixValue
        Else
            If rdbEndOfMonth.Checked Then
                Return Core.DateTimeFragmentManipulationType.EndOfMonth
            End If
        End If

        Return Core.DateTimeFragmentManipulationType.DynamicValue
    End Function
#End Region
#Region "ValidateAndClose"
    ''' <summary>
    ''' The manipulation is rebuilt and the event raised only after validation passes. On failure
    ''' the form stays open with the error shown.
    ''' </summary>
    Private Sub ValidateAndClose()
        If IsValid() Then
            UpdateManipulation()
            RaiseManipulationSavedEvent()
            Me.Close()
        End If
    End Sub
#End Region
#Region "ResetAndClose"
    ''' <summary>
    ''' Raises the event with Manipulation set to Nothing, so handlers treat this as removing the
    ''' manipulation.
    ''' </summary>
    Private Sub ResetAndClose()
        ResetManipulation()

        RaiseManipulationSavedEvent()
        Me.Close()
    End Sub
#End Region
#Region "IsValid"
    ''' <summary>
    ''' End of month needs no text check because its value comes from the combo. For the other
    ''' options the text must parse as an Integer and lie within MinimumValue..MaximumValue
    ''' inclusive, e.g. -12..12 for a dynamic month offset.
    ''' </summary>
    Private Function IsValid() As Boolean
        If GetSelectedManipulationType() = Core.DateTimeFragmentManipulationType.EndOfMonth Then
            Return True
        End If

        Dim manipulationValue As Integer = 0
        If Not Integer.TryParse(txtManipulationValue.Text, manipulationValue) Then
            ' Leading signs such as "+5" or "-3" parse. A sign placed after the digits, such as
            ' "5-", fails and sets this error.
            errorProvider.SetError(tlpManipulationValue, My.Resources.frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotANumber)
            Return False
        End If

        If manipulationValue < MinimumValue OrElse manipulationValue > MaximumValue Then
            errorProvider.SetError(tlpManipulationValue, String.Format(My.Resources.frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotInRange, MinimumValue, MaximumValue))
            Return False
        End If

        Return True
    End Function
#End Region
#Region "Update- and ResetManipulation"
    ''' <summary>
    ''' Relies on IsValid having passed, since Integer.Parse throws on text it cannot read.
    ''' </summary>
    Private Sub UpdateManipulation()
        Select Case GetSelectedManipulationType()
            Case Core.DateTimeFragmentManipulationType.DynamicValue
                Dim manipulationValue As Integer = Integer.Parse(txtManipulationValue.Text)

                ' A dynamic offset of zero is stored as no manipulation. A fixed value of zero
                ' stays, because 0 is a real hour or minute.
                If manipulationValue = 0 Then
                    _manipulation = Nothing
                Else
                    _manipulation = New Core.DateTimeFragmentManipulationDynamicValue(manipulationValue)
                End If

            Case Core.DateTimeFragmentManipulationType.FixValue
                _manipulation = New Core.DateTimeFragmentManipulationFixValue(Integer.Parse(txtManipulationValue.Text))

            Case Core.DateTimeFragmentManipulationType.EndOfMonth
                ' Items are KeyValuePair entries added in UpdateInputRestrictions, and
                ' SelectedIndex 0 is set there, so SelectedItem is one of them when this option is
                ' checked.
                Dim endOfMonthValueType As Core.EndOfMonthDay = DirectCast(cmbEndOfMonth.SelectedItem, KeyValuePair(Of Core.EndOfMonthDay, String)).Key

                _manipulation = New Core.DateTimeFragmentManipulationEndOfMonthValue(endOfMonthValueType)

            Case Else
                _manipulation = Nothing
        End Select
    End Sub

    Private Sub ResetManipulation()
        _manipulation = Nothing
    End Sub
#End Region
#Region "RaiseManipulationSavedEvent"
    Private Sub RaiseManipulationSavedEvent()
        ' ManipulationSavedEvent is the hidden delegate field Visual Basic generates for the
        ' event. It is Nothing when no handler is attached.
        If Not ManipulationSavedEvent Is Nothing Then
            RaiseEvent ManipulationSaved(Me, EventArgs.Empty)
        End If
    End Sub
#End Region
#Region "UpdateValues"
    ''' <summary>
    ''' With no initial manipulation the controls keep their designer defaults.
    ''' </summary>
    Private Sub UpdateValues()
        If Not _initialManipulation Is Nothing Then
            Select Case _initialManipulation.Type
                Case Core.DateTimeFragmentManipulationType.FixValue
                    rdbFixValue.Checked = True

                    ' Assigned from the interface type by implicit conversion, so the object must
                    ' really be this class for its Type value.
                    Dim ftmpTyped As Core.DateTimeFragmentManipulationFixValue = _initialManipulation
                    txtManipulationValue.Text = ftmpTyped.Value.ToString()

                Case Core.DateTimeFragmentManipulationType.DynamicValue
                    rdbDynamicValue.Checked = True

                    Dim dtmpTyped As Core.DateTimeFragmentManipulationDynamicValue = _initialManipulation
                    txtManipulationValue.Text = dtmpTyped.Value.ToString()

                Case Core.DateTimeFragmentManipulationType.EndOfMonth
                    rdbEndOfMonth.Checked = True

                    Dim eomTyped As Core.DateTimeFragmentManipulationEndOfMonthValue = _initialManipulation
                    ' A new pair matches an existing combo item because KeyValuePair compares by
                    ' value, so key and caption must equal those built in UpdateInputRestrictions.
                    cmbEndOfMonth.SelectedItem = New KeyValuePair(Of Core.EndOfMonthDay, String)(eomTyped.Value, eomTyped.Value.GetCaption())
            End Select
        End If
    End Sub
#End Region
#Region "UpdateInputRestrictions"
    Private Sub UpdateInputRestrictions()
        ' The end-of-month option is offered only for the Day fragment.
        rdbEndOfMonth.Visible = _fragment = Core.DateTimeFragment.Day

        ' Sets the allowed range per fragment. A fragment not listed here leaves every bound at 0,
        ' so only 0 would pass validation.
        Select Case _fragment
            Case Core.DateTimeFragment.Year
                _minimumDynamicValue = -10
                _maximumDynamicValue = 10

                _minimumFixValue = Core.DateTimeVariable.YearManipulationMinimumFixValue
                _maximumFixValue = Core.DateTimeVariable.YearManipulationMaximumFixValue

            Case Core.DateTimeFragment.Month
                _minimumDynamicValue = -12
                _maximumDynamicValue = 12

                _minimumFixValue = 1
                _maximumFixValue = 12

            Case Core.DateTimeFragment.Day
                _minimumDynamicValue = -31
                _maximumDynamicValue = 31

                ' Fixed days stop at 28. Later month ends are chosen through the end-of-month
                ' option instead.
                _minimumFixValue = 1
                _maximumFixValue = 28

                cmbEndOfMonth.Items.Clear()

                cmbEndOfMonth.DisplayMember = "Value"

                ' Lists the end-of-month values in descending order of their numeric value, so
                ' index 0 selects the highest one.
                For Each currentValue In CType([Enum].GetValues(GetType(Core.EndOfMonthDay)), Core.EndOfMonthDay()).OrderByDescending(Function(item) CInt(item))
                    cmbEndOfMonth.Items.Add(New KeyValuePair(Of Core.EndOfMonthDay, String)(currentValue, currentValue.GetCaption()))
                Next

                cmbEndOfMonth.SelectedIndex = 0

            Case Core.DateTimeFragment.Hour
                _minimumDynamicValue = -24
                _maximumDynamicValue = 24

                _minimumFixValue = 0
                _maximumFixValue = 23

            Case Core.DateTimeFragment.Minute
                _minimumDynamicValue = -59
                _maximumDynamicValue = 59

                _minimumFixValue = 0
                _maximumFixValue = 59
        End Select
    End Sub
#End Region
#Region "Inc/- DecrementManipulationValue"
    ''' <summary>
    ''' Changes the text only when it already parses. No range limit is applied here; IsValid checks
    ''' the range on Apply.
    ''' </summary>
    Private Sub IncrementManipulationValue()
        Dim manipulationValue As Integer = 0
        If Integer.TryParse(txtManipulationValue.Text, manipulationValue) Then
            manipulationValue += 1

            txtManipulationValue.Text = manipulationValue.ToString()
        End If
    End Sub

    Private Sub DecrementManipulationValue()
        Dim manipulationValue As Integer = 0
        If Integer.TryParse(txtManipulationValue.Text, manipulationValue) Then
            manipulationValue -= 1

            txtManipulationValue.Text = manipulationValue.ToString()
        End If
    End Sub
#End Region
#End Region

#Region "Private Methods - Events"
#Region "Form Events"
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        ValidateAndClose()
    End Sub

    ''' <summary>
    ''' Clicking anywhere outside the pop-up closes it without saving, as Cancel does.
    ''' </summary>
    Private Sub DateTimeFragmentManipulator_Deactivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Deactivate
        Me.Close()
    End Sub
#End Region

#Region "Button Events"
    Private Sub txtManipulationValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtManipulationValue.KeyPress
        ' Lets through only digits, control keys such as backspace, and sign characters. Signs can
        ' still land in any position, and pasted text is not filtered, so IsValid's parse check is
        ' still required.
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not e.KeyChar = "-"c AndAlso Not e.KeyChar = "+"c Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnIncrement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIncrement.Click
        IncrementManipulationValue()
    End Sub

    Private Sub btnDecrement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDecrement.Click
        DecrementManipulationValue()
    End Sub

    Private Sub rdbEndOfMonth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbEndOfMonth.CheckedChanged
        ' Swaps the combo and the numeric input so only the input for the checked option is
        ' visible.
        cmbEndOfMonth.Visible = rdbEndOfMonth.Checked
        tlpManipulationValue.Visible = Not rdbEndOfMonth.Checked
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ResetAndClose()
    End Sub
#End Region
#End Region

End Class
