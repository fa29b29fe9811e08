Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Dialog that creates or edits a DateTimeVariable. The first constructor adds a new variable and
''' the second edits an existing one. The result is available from Variable only after the dialog
''' closed with OK.
''' </summary>
Public Class frmDateTimeVariable

#Region "Constant Declarations"

    ''' <summary>
    ''' The default date time variable format to use
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DefaultFormat As DateTimeVariableFormatType = DateTimeVariableFormatType.ShortDateTime

    ''' <summary>
    ''' The default date time variable source to use
    ''' </summary>
    ''' <remarks></remarks>
    Private Const DefaultSource As DateTimeVariableSource = DateTimeVariableSource.MessageStartTime

#End Region

#Region "Field Declarations"

    ''' <summary>
    ''' The <see cref="CalloutProvider"/> to use for validation errors in this dialog
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _cp As New Utils.UI.Forms.CalloutProvider(True)

    ''' <summary>
    ''' The <see cref="DateTimeVariable"/> to use as initial values for this dialog
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _initialVariable As DateTimeVariable = Nothing

    ''' <summary>
    ''' The type of the remark in which the <see cref="DateTimeVariable"/> this dialog edits is used
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _remarkGroupType As RemarkGroupType

    ''' <summary>
    ''' The start time of the remark in which the <see cref="DateTimeVariable"/> this dialog edits is used
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _remarkStartTime As DateTime

    ''' <summary>
    ''' The end time of the remark in which the <see cref="DateTimeVariable"/> this dialog edits is used
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _remarkEndTime As DateTime

    ''' <summary>
    ''' The current end time of the remark in which the <see cref="DateTimeVariable"/> this dialog edits is used
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _remarkCurrentEndTime As DateTime

    ''' <summary>
    ''' The start time of the remark fragment in which the <see cref="DateTimeVariable"/> this dialog edits is used
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _fragmentStartTime As DateTime

    ''' <summary>
    ''' The <see cref="DateTimeFragmentManipulator"/> used to edit the manipulation settings
    ''' </summary>
    ''' <remarks></remarks>
    Private _dateTimeFragmentManipulator As DateTimeFragmentManipulator = Nothing

    ''' <summary>
    ''' The <see cref="IDateTimeFragmentManipulation"/> currently set for the year
    ''' </summary>
    ''' <remarks></remarks>
    Private _currentYearManipulation As IDateTimeFragmentManipulation = Nothing

    ''' <summary>
    ''' The <see cref="IDateTimeFragmentManipulation"/> currently set for the month
    ''' </summary>
    ''' <remarks></remarks>
    Private _currentMonthManipulation As IDateTimeFragmentManipulation = Nothing

    ''' <summary>
    ''' The <see cref="IDateTimeFragmentManipulation"/> currently set for the day
    ''' </summary>
    ''' <remarks></remarks>
    Private _currentDayManipulation As IDateTimeFragmentManipulation = Nothing

    ''' <summary>
    ''' The <see cref="IDateTimeFragmentManipulation"/> currently set for the hour
    ''' </summary>
    ''' <remarks></remarks>
    Private _currentHourManipulation As IDateTimeFragmentManipulation = Nothing

    ''' <summary>
    ''' The <see cref="IDateTimeFragmentManipulation"/> currently set for the minute
    ''' </summary>
    ''' <remarks></remarks>
    Private _currentMinuteManipulation As IDateTimeFragmentManipulation = Nothing

    ''' <summary>
    ''' Indicates if the resulting value should be shown in the UI. Is set to FALSE in the
    ''' constructor to prevent multiple unnecessary computations of the resulting value.
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _enablePreview As Boolean = False

#End Region

#Region "Property Declarations"

    ''' <summary>
    ''' The resulting variable once the dialog is accepted. Nothing before.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend ReadOnly Property Variable As DateTimeVariable
        Get
            Return _variable
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until the apply button passes validation.
    ''' </summary>
    Private _variable As DateTimeVariable

#End Region

#Region "Constructor & Setup"

    ''' <summary>
    ''' Creates a new <see cref="frmDateTimeVariable"/> to add a new <see cref="DateTimeVariable"/>
    ''' </summary>
    ''' <param name="remarkGroupType">The type of the remark in which the <see cref="DateTimeVariable"/> is used</param>
    ''' <param name="remarkStartTime">The start time of the remark in which the <see cref="DateTimeVariable"/> is used</param>
    ''' <param name="remarkEndTime">The end time of the remark in which the <see cref="DateTimeVariable"/> is used</param>
    ''' <param name="remarkCurrentEndTime">The current end time of the remark in which the <see cref="DateTimeVariable"/> this dialog edits is used</param>
    ''' <param name="fragmentStartTime">The start time of the current remark fragment in which the <see cref="DateTimeVariable"/> is used</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal remarkGroupType As RemarkGroupType,
                   ByVal remarkStartTime As DateTime,
                   ByVal remarkEndTime As DateTime,
                   ByVal remarkCurrentEndTime As DateTime,
                   ByVal fragmentStartTime As DateTime)

        ' This call is required by the designer.
        InitializeComponent()

        ' These times are the values the selectable sources resolve to in GetCurrentSourceValue.
        _remarkGroupType = remarkGroupType
        _remarkStartTime = remarkStartTime
        _remarkEndTime = remarkEndTime
        _remarkCurrentEndTime = remarkCurrentEndTime
        _fragmentStartTime = fragmentStartTime

        ' Setup the GUI
        SetupUI()

        ' Enable preview
        _enablePreview = True

        ' Update the preview and the manipulation explanation
        UpdatePreview()
        UpdateManipulationExplanation()
    End Sub

    ''' <summary>
    ''' Creates a new <see cref="frmDateTimeVariable"/> to edit the given <see cref="DateTimeVariable"/>
    ''' </summary>
    ''' <param name="remarkGroupType">The type of the remark in which the <see cref="DateTimeVariable"/> is used</param>
    ''' <param name="variable">The <see cref="DateTimeVariable"/> to edit</param>
    ''' <param name="isValid">Indicates if the <paramref name="variable"/> is valid</param>
    ''' <param name="remarkStartTime">The start time of the remark in which the <see cref="DateTimeVariable"/> is used</param>
    ''' <param name="remarkEndTime">The end time of the remark in which the <see cref="DateTimeVariable"/> is used</param>
    ''' <param name="remarkCurrentEndTime">The current end time of the remark in which the <see cref="DateTimeVariable"/> this dialog edits is used</param>
    ''' <param name="fragmentStartTime">The start time of the current remark fragment in which the <see cref="DateTimeVariable"/> is used</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal remarkGroupType As RemarkGroupType,
                   ByVal variable As DateTimeVariable,
                   ByVal isValid As Boolean,
                   ByVal remarkStartTime As DateTime,
                   ByVal remarkEndTime As DateTime,
                   ByVal remarkCurrentEndTime As DateTime,
                   ByVal fragmentStartTime As DateTime)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _remarkGroupType = remarkGroupType
        ' A non-Nothing _initialVariable switches SetupUI and CheckModifications to edit mode.
        _initialVariable = variable
        _remarkStartTime = remarkStartTime
        _remarkEndTime = remarkEndTime
        _remarkCurrentEndTime = remarkCurrentEndTime
        _fragmentStartTime = fragmentStartTime

        ' Setup the GUI
        SetupUI()

        ' Update to intial data, do this before enabling the preview
        UpdateDialogValues()

        ' Enable preview
        _enablePreview = True

        ' Update preview and the manipulation explanation
        UpdatePreview()
        UpdateManipulationExplanation()

        ' This runs after UpdatePreview, which may already have used the same callout provider for
        ' a validation message.
        If Not isValid Then
            ShowCalloutProvider(My.Resources.frmDateTimeVariable_InvalidVariable_AutoCorrect_Title, My.Resources.frmDateTimeVariable_InvalidVariable_AutoCorrect_Body)
        End If
    End Sub

    ''' <summary>
    ''' Sets up the GUI
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupUI()

        ' Set Icon
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Variable)

        ' Set texts
        If _initialVariable Is Nothing Then
            Me.Text = My.Resources.frmDateTimeVariable_Title_Add
            btnApply.Text = My.Resources.Common_Add
        Else
            Me.Text = My.Resources.frmDateTimeVariable_Title_Edit
            btnApply.Text = My.Resources.Common_Save
        End If

        ' Set correct help link target
        Select Case _remarkGroupType
            ' Mobile remarks link to the mobile help page; every other group type uses the desktop
            ' page.
            Case RemarkGroupType.Mobile
                lnkHelp.Target = Help.HelpLinkType.MobileRemarkDateTimeVariable
            Case Else
                lnkHelp.Target = Help.HelpLinkType.DesktopRemarkDateTimeVariable
        End Select

        ' Shown until a source is selected; cmbSource_SelectedIndexChanged then replaces it with
        ' the real value.
        lblCurrentSourceValue.Text = String.Format(My.Resources.frmDateTimeVariable_CurrentValue, My.Resources.Common_NotAvailable)
        lblManipulationExplanation.Text = My.Resources.frmDateTimeVariable_ManipulationCalculation_None

        ' Fill sources and formats
        FillDateTimeSources()
        FillDateTimeFormats()

        ' Set DateTimePicker
        dtpPreviewTime.ApplyFormat(True, False)
        Dim now As DateTime = DateTime.Now()
        ' Seconds and milliseconds are dropped, so the custom preview time starts on a whole
        ' minute.
        dtpPreviewTime.Value = New DateTime(now.Year, now.Month, now.Day, now.Hour, now.Minute, 0)

        ' Setup manipulation buttons
        If _initialVariable Is Nothing Then

            ' Set manipulations for add mode
            UpdateManipulation(DateTimeFragment.Year, Nothing)
            UpdateManipulation(DateTimeFragment.Month, Nothing)
            UpdateManipulation(DateTimeFragment.Day, Nothing)
            UpdateManipulation(DateTimeFragment.Hour, Nothing)
            UpdateManipulation(DateTimeFragment.Minute, Nothing)

            ' Set other properties for add mode
            cmbSource.SelectedItem = New KeyValuePair(Of DateTimeVariableSource, String)(DefaultSource, DefaultSource.GetCaption)
            cmbFormat.SelectedItem = New KeyValuePair(Of DateTimeVariableFormatType, String)(DefaultFormat, DefaultFormat.GetCaption)
        End If
    End Sub

    ''' <summary>
    ''' Fills the date time sources combo box
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillDateTimeSources()
        ' Fill the combo box with the possible values
        cmbSource.Items.Clear()
        cmbSource.DisplayMember = "Value"

        For Each source As DateTimeVariableSource In [Enum].GetValues(GetType(DateTimeVariableSource))
            ' None is left out on purpose; it stands for "no selection" and is produced only by
            ' GetSelectedSource. GetValues returns the members ordered by their underlying value,
            ' which sets the list order.
            If source <> DateTimeVariableSource.None Then
                cmbSource.Items.Add(New KeyValuePair(Of DateTimeVariableSource, String)(source,
                                                                                        source.GetCaption))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills the date time formats combo box
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillDateTimeFormats()
        ' Fill the combo box with the possible values
        cmbFormat.Items.Clear()
        cmbFormat.DisplayMember = "Value"

        For Each format As DateTimeVariableFormatType In [Enum].GetValues(GetType(DateTimeVariableFormatType))
            If format <> DateTimeVariableFormatType.None Then
                cmbFormat.Items.Add(New KeyValuePair(Of DateTimeVariableFormatType, String)(format,
                                                                                        format.GetCaption))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Updates the form and sets the initial values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateDialogValues()
        ' Set initial values
        If _initialVariable.Source <> DateTimeVariableSource.None Then
            ' The item is found by value equality of a new KeyValuePair, which compares both the
            ' key and the caption. GetCaption must return exactly the string used in
            ' FillDateTimeSources, otherwise nothing gets selected.
            cmbSource.SelectedItem = New KeyValuePair(Of DateTimeVariableSource, String)(_initialVariable.Source,
                                                                                         _initialVariable.Source.GetCaption)
        Else
            ' Clearing the selection makes GetSelectedSource return None, so validation reports
            ' the missing source.
            cmbSource.SelectedItem = Nothing
        End If

        UpdateManipulation(DateTimeFragment.Year, _initialVariable.YearManipulation)
        UpdateManipulation(DateTimeFragment.Month, _initialVariable.MonthManipulation)
        UpdateManipulation(DateTimeFragment.Day, _initialVariable.DayManipulation)
        UpdateManipulation(DateTimeFragment.Hour, _initialVariable.HourManipulation)
        UpdateManipulation(DateTimeFragment.Minute, _initialVariable.MinuteManipulation)

        If _initialVariable.Format <> DateTimeVariableFormatType.None Then
            cmbFormat.SelectedItem = New KeyValuePair(Of DateTimeVariableFormatType, String)(_initialVariable.Format,
                                                                                             _initialVariable.Format.GetCaption)
        Else
            cmbFormat.SelectedItem = Nothing
        End If

    End Sub

#End Region

#Region "Validation and variable creation"

    ''' <summary>
    ''' Creates a DateTimeVariable with the current values of this dialog
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateVariable() As DateTimeVariable
        ' Both callers reach this only after IsValidUserInput returned True: the preview's valid
        ' branch and the apply button. So a source and a format are selected here. With no
        ' selection, the casts below have no selected item to read.
        Return New DateTimeVariable(DirectCast(cmbSource.SelectedItem, KeyValuePair(Of DateTimeVariableSource, String)).Key,
                                    _currentYearManipulation,
                                    _currentMonthManipulation,
                                    _currentDayManipulation,
                                    _currentHourManipulation,
                                    _currentMinuteManipulation,
                                    DirectCast(cmbFormat.SelectedItem, KeyValuePair(Of DateTimeVariableFormatType, String)).Key)
    End Function

    ''' <summary>
    ''' Checks if the user has done modifications based on his input
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckModifications() As Boolean
        ' Add mode counts as unchanged only while the values still equal the add-mode defaults.
        ' The literal source and format checked below must stay equal to DefaultSource and
        ' DefaultFormat, or cancelling a fresh dialog always asks about unsaved changes.
        If _initialVariable Is Nothing Then
            If GetSelectedSource() <> DateTimeVariableSource.MessageStartTime Then Return True
            If _currentYearManipulation IsNot Nothing Then Return True
            If _currentMonthManipulation IsNot Nothing Then Return True
            If _currentDayManipulation IsNot Nothing Then Return True
            If _currentHourManipulation IsNot Nothing Then Return True
            If _currentMinuteManipulation IsNot Nothing Then Return True
            If GetSelectedFormat() <> DateTimeVariableFormatType.ShortDateTime Then Return True
        Else
            ' Compare with the original values
            If GetSelectedSource() <> _initialVariable.Source Then Return True

            ' Equals is always called on the side that is not Nothing, so no null dereference
            ' occurs. When both sides are Nothing, the fragment counts as unchanged. The same
            ' pattern repeats for every fragment below.
            If _currentYearManipulation IsNot Nothing Then
                If Not _currentYearManipulation.Equals(_initialVariable.YearManipulation) Then Return True
            ElseIf _initialVariable.YearManipulation IsNot Nothing Then
                If Not _initialVariable.YearManipulation.Equals(_currentYearManipulation) Then Return True
            End If

            If _currentMonthManipulation IsNot Nothing Then
                If Not _currentMonthManipulation.Equals(_initialVariable.MonthManipulation) Then Return True
            ElseIf _initialVariable.MonthManipulation IsNot Nothing Then
                If Not _initialVariable.MonthManipulation.Equals(_currentMonthManipulation) Then Return True
            End If

            If _currentDayManipulation IsNot Nothing Then
                If Not _currentDayManipulation.Equals(_initialVariable.DayManipulation) Then Return True
            ElseIf _initialVariable.DayManipulation IsNot Nothing Then
                If Not _initialVariable.DayManipulation.Equals(_currentDayManipulation) Then Return True
            End If

            If _currentHourManipulation IsNot Nothing Then
                If Not _currentHourManipulation.Equals(_initialVariable.HourManipulation) Then Return True
            ElseIf _initialVariable.HourManipulation IsNot Nothing Then
                If Not _initialVariable.HourManipulation.Equals(_currentHourManipulation) Then Return True
            End If

            If _currentMinuteManipulation IsNot Nothing Then
                If Not _currentMinuteManipulation.Equals(_initialVariable.MinuteManipulation) Then Return True
            ElseIf _initialVariable.MinuteManipulation IsNot Nothing Then
                If Not _initialVariable.MinuteManipulation.Equals(_currentMinuteManipulation) Then Return True
            End If

            If GetSelectedFormat() <> _initialVariable.Format Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Checks if the user input is valid.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsValidUserInput() As Boolean
        Dim errMessage As String

        ' Clear errors
        errProvider.Clear()

        ' Validate yields Nothing for valid input, or a single error. Only one field is flagged
        ' per call, so the user sees one problem at a time.
        Dim validationError = DateTimeVariable.Validate(GetSelectedSource(),
                                                        _currentYearManipulation,
                                                        _currentMonthManipulation,
                                                        _currentDayManipulation,
                                                        _currentHourManipulation,
                                                        _currentMinuteManipulation,
                                                        GetSelectedFormat())
        ' Is everything valid?
        If validationError Is Nothing Then
            ' A previous error callout is hidden as soon as the input becomes valid, for example
            ' while the preview updates live.
            _cp.Hide()

            Return True
        Else
            Select Case validationError.Error
                Case DateTimeVariableValidationErrorType.NoSourceSpecified
                    errMessage = String.Format(My.Resources.Common_RequiredField, lblValueCaption.Text)
                    errProvider.SetError(lblValueCaption, errMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errMessage)

                Case DateTimeVariableValidationErrorType.YearOutOfRange
                    errMessage = String.Format(My.Resources.frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotInRange,
                                               DateTimeVariable.GetMinimumValue(DateTimeFragment.Year, _currentYearManipulation.Type),
                                               DateTimeVariable.GetMaximumValue(DateTimeFragment.Year, _currentYearManipulation.Type))
                    errProvider.SetError(lblYearManipulationCaption, errMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errMessage)

                Case DateTimeVariableValidationErrorType.MonthOutOfRange
                    errMessage = String.Format(My.Resources.frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotInRange,
                                               DateTimeVariable.GetMinimumValue(DateTimeFragment.Month, _currentMonthManipulation.Type),
                                               DateTimeVariable.GetMaximumValue(DateTimeFragment.Month, _currentMonthManipulation.Type))
                    errProvider.SetError(lblMonthManipulationCaption, errMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errMessage)

                Case DateTimeVariableValidationErrorType.DayOutOfRange
                    errMessage = String.Format(My.Resources.frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotInRange,
                                               DateTimeVariable.GetMinimumValue(DateTimeFragment.Day, _currentDayManipulation.Type),
                                               DateTimeVariable.GetMaximumValue(DateTimeFragment.Day, _currentDayManipulation.Type))
                    errProvider.SetError(lblDayManipulationCaption, errMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errMessage)

                Case DateTimeVariableValidationErrorType.HourOutOfRange
                    errMessage = String.Format(My.Resources.frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotInRange,
                                               DateTimeVariable.GetMinimumValue(DateTimeFragment.Hour, _currentHourManipulation.Type),
                                               DateTimeVariable.GetMaximumValue(DateTimeFragment.Hour, _currentHourManipulation.Type))
                    errProvider.SetError(lblHourManipulationCaption, errMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errMessage)

                Case DateTimeVariableValidationErrorType.MinuteOutOfRange
                    errMessage = String.Format(My.Resources.frmDateTimeVariable_IsValidUserInput_VariableManipulationValue_NotInRange,
                                               DateTimeVariable.GetMinimumValue(DateTimeFragment.Minute, _currentMinuteManipulation.Type),
                                               DateTimeVariable.GetMaximumValue(DateTimeFragment.Minute, _currentMinuteManipulation.Type))
                    errProvider.SetError(lblMinuteManipulationCaption, errMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errMessage)

                Case DateTimeVariableValidationErrorType.NoFormatSpecified
                    errMessage = String.Format(My.Resources.Common_RequiredField, lblFormatCaption.Text)
                    errProvider.SetError(lblFormatCaption, errMessage)
                    ShowCalloutProvider(My.Resources.Common_InvalidInput, errMessage)

                ' Any error type not listed above lets the input pass as valid. A new
                ' DateTimeVariableValidationErrorType needs its own case here to block saving.
                Case Else
                    Return True
            End Select
        End If

        Return False
    End Function

#End Region

#Region "Helper Methods"

    ''' <summary>
    ''' Shows the callout provider for this dialog
    ''' </summary>
    ''' <param name="title"></param>
    ''' <param name="message"></param>
    ''' <param name="linkText"></param>
    ''' <param name="linkTarget"></param>
    ''' <param name="autoClose"></param>
    ''' <remarks></remarks>
    Private Sub ShowCalloutProvider(ByVal title As String, ByVal message As String, Optional ByVal linkText As String = "", Optional ByVal linkTarget As Uri = Nothing, Optional autoClose As Boolean = False)
        _cp.Show(Me, title, message, linkText, linkTarget, autoClose)

    End Sub

    ''' <summary>
    ''' Gets the currently selected source
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectedSource() As DateTimeVariableSource
        ' With no selection, None is returned. None is never added to the list, so it only ever
        ' means "nothing selected".
        If cmbSource.SelectedItem Is Nothing Then Return DateTimeVariableSource.None

        Return DirectCast(cmbSource.SelectedItem, KeyValuePair(Of DateTimeVariableSource, String)).Key
    End Function

    ''' <summary>
    ''' Gets the currently selected format
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectedFormat() As DateTimeVariableFormatType
        If cmbFormat.SelectedItem Is Nothing Then Return DateTimeVariableFormatType.None

        Return DirectCast(cmbFormat.SelectedItem, KeyValuePair(Of DateTimeVariableFormatType, String)).Key
    End Function

    ''' <summary>
    ''' Gets the current value of the selected source
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCurrentSourceValue() As DateTime
        ' Sources not listed here, including None, fall out of the Select. The function then
        ' returns the default DateTime, which is 01/01/0001 00:00.
        Select Case GetSelectedSource()
            Case DateTimeVariableSource.FragmentStartTime
                Return _fragmentStartTime

            Case DateTimeVariableSource.MessageCurrentEndTime
                Return _remarkCurrentEndTime

            Case DateTimeVariableSource.MessageEndTime
                Return _remarkEndTime

            Case DateTimeVariableSource.MessageStartTime
                Return _remarkStartTime
        End Select
    End Function

    ''' <summary>
    ''' Edits a date time manipulation by showing the <see cref="DateTimeFragmentManipulator"/>
    ''' </summary>
    ''' <param name="fragment">The date time fragment to edit</param>
    ''' <param name="currentManipulation">The current manipulation of the fragment</param>
    ''' <param name="relativeControl">The control relative to the <see cref="DateTimeFragmentManipulator"/> should show</param>
    ''' <remarks></remarks>
    Private Sub EditManipulation(ByVal fragment As DateTimeFragment,
                                 ByVal currentManipulation As IDateTimeFragmentManipulation,
                                 ByVal relativeControl As Control)

        ' Only one manipulator exists at a time. While one is open, fragment and
        ' currentManipulation are not applied; the existing instance is shown again.
        ' ManipulationSaved later reads the fragment from the manipulator itself, so the result
        ' goes to the fragment it was created for.
        If _dateTimeFragmentManipulator Is Nothing Then
            _dateTimeFragmentManipulator = New DateTimeFragmentManipulator(fragment, currentManipulation)
            AddHandler _dateTimeFragmentManipulator.ManipulationSaved, AddressOf dateTimeFragmentManipulator_ManipulationSaved
            AddHandler _dateTimeFragmentManipulator.Disposed, AddressOf dateTimeFragmentManipulator_Disposed
        End If

        _dateTimeFragmentManipulator.Show(relativeControl)
        _dateTimeFragmentManipulator.BringToFront()
        _dateTimeFragmentManipulator.Select()
    End Sub

    ''' <summary>
    ''' Updates the manipulation for the given fragment
    ''' </summary>
    ''' <param name="fragment"></param>
    ''' <param name="manipulation"></param>
    ''' <remarks></remarks>
    Private Sub UpdateManipulation(ByVal fragment As DateTimeFragment, ByVal manipulation As IDateTimeFragmentManipulation)
        ' Nothing means the fragment is left unchanged; any other manipulation is shown by its
        ' ToString.
        Dim caption As String = If(manipulation Is Nothing, My.Resources.frmDateTimeVariable_DateTimeManipulation_Unchanged, manipulation.ToString)

        Select Case fragment
            Case DateTimeFragment.Year
                lblYearManipulation.Text = caption
                _currentYearManipulation = manipulation

            Case DateTimeFragment.Month
                lblMonthManipulation.Text = caption
                _currentMonthManipulation = manipulation

            Case DateTimeFragment.Day
                ' The end of month fragment needs a special handling
                If manipulation IsNot Nothing AndAlso manipulation.Type = DateTimeFragmentManipulationType.EndOfMonth Then
                    ' This cast relies on an EndOfMonth type always being carried by
                    ' DateTimeFragmentManipulationEndOfMonthValue. DirectCast throws
                    ' InvalidCastException otherwise.
                    Dim endOfMonthManipulation = DirectCast(manipulation, DateTimeFragmentManipulationEndOfMonthValue)

                    lblDayManipulation.Text = GetEndOfMonthManipulationDescriptionText(endOfMonthManipulation)
                    ' The tooltip carries the caption of the end-of-month value, because the label
                    ' shows only the short text.
                    ToolTip.SetToolTip(lblDayManipulation, endOfMonthManipulation.Value.GetCaption)
                Else
                    lblDayManipulation.Text = caption
                    ToolTip.SetToolTip(lblDayManipulation, Nothing)
                End If
                _currentDayManipulation = manipulation

            Case DateTimeFragment.Hour
                lblHourManipulation.Text = caption
                _currentHourManipulation = manipulation

            Case DateTimeFragment.Minute
                lblMinuteManipulation.Text = caption
                _currentMinuteManipulation = manipulation

        End Select
    End Sub

    ''' <summary>
    ''' Updates the manipulation explanation
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateManipulationExplanation()
        Dim sb As New System.Text.StringBuilder()

        ' Add manipulations to the string builder
        AddManipulationToStringBuilder(DateTimeFragment.Year, _currentYearManipulation, sb)
        AddManipulationToStringBuilder(DateTimeFragment.Month, _currentMonthManipulation, sb)
        AddManipulationToStringBuilder(DateTimeFragment.Day, _currentDayManipulation, sb)
        AddManipulationToStringBuilder(DateTimeFragment.Hour, _currentHourManipulation, sb)
        AddManipulationToStringBuilder(DateTimeFragment.Minute, _currentMinuteManipulation, sb)

        ' Update the text for the explanation
        lblManipulationExplanation.Text = String.Format(My.Resources.frmDateTimeVariable_ManipulationExplanation,
                                                        If(sb.Length = 0,
                                                           My.Resources.frmDateTimeVariable_ManipulationCalculation_None,
                                                           sb.ToString))
    End Sub

    ''' <summary>
    ''' Gets the description text of an end of month manipulation
    ''' </summary>
    ''' <param name="endOfMonthManipulation">The end of month manipulation to handle</param>
    ''' <remarks></remarks>
    Private Function GetEndOfMonthManipulationDescriptionText(ByVal endOfMonthManipulation As DateTimeFragmentManipulationEndOfMonthValue) As String
        Dim dayText As String = String.Empty
        ' Values other than Last are shown as their numeric value plus one; a value of 27 appends
        ' " 28" to the text. Last appends no number.
        If endOfMonthManipulation.Value <> EndOfMonthDay.Last Then
            dayText = String.Format(" {0}", CInt(endOfMonthManipulation.Value) + 1)
        End If

        Return String.Format("{0}{1}", My.Resources.frmDateTimeVariable_Max, dayText)
    End Function

    ''' <summary>
    ''' Adds the given manipulation to the current manipulation list contained in the <see cref="StringBuilder"/>
    ''' </summary>
    ''' <param name="fragment">The fragment of the manipulation to add</param>
    ''' <param name="manipulation">The manipulation to add</param>
    ''' <param name="builder">The list</param>
    ''' <remarks></remarks>
    Private Sub AddManipulationToStringBuilder(ByVal fragment As DateTimeFragment,
                                               ByVal manipulation As IDateTimeFragmentManipulation,
                                               ByVal builder As System.Text.StringBuilder)
        If manipulation IsNot Nothing Then
            Dim isFirst = (builder.Length = 0)
            Dim text As String

            If manipulation.Type = DateTimeFragmentManipulationType.FixValue Then
                text = My.Resources.frmDateTimeVariable_ManipulationCalculation_Set
                If Not isFirst Then
                    builder.Append(", ")
                    ' Only the template is lowercased, before the fragment caption and value are
                    ' inserted, so those keep their own case. The first entry keeps the template's
                    ' original capitalisation.
                    text = text.ToLowerInvariant()
                End If
                builder.Append(String.Format(text, fragment.GetCaption(), DirectCast(manipulation, DateTimeFragmentManipulationFixValue).Value))
            ElseIf manipulation.Type = DateTimeFragmentManipulationType.EndOfMonth Then
                text = My.Resources.frmDateTimeVariable_ManipulationCalculation_Set
                If Not isFirst Then
                    builder.Append(", ")
                    text = text.ToLowerInvariant()
                End If
                builder.Append(String.Format(text, fragment.GetCaption(), GetEndOfMonthManipulationDescriptionText(DirectCast(manipulation, DateTimeFragmentManipulationEndOfMonthValue))))
            Else
                ' Every type other than FixValue and EndOfMonth is treated as a
                ' DateTimeFragmentManipulationDynamicValue. DirectCast throws InvalidCastException
                ' if another manipulation class arrives here.
                text = My.Resources.frmDateTimeVariable_ManipulationCalculation_Add
                If Not isFirst Then
                    builder.Append(", ")
                    text = text.ToLowerInvariant()
                End If
                builder.Append(String.Format(text, fragment.GetCaption(), DirectCast(manipulation, DateTimeFragmentManipulationDynamicValue).Value))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Updates the preview label depending on the current values of the dialog
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdatePreview()
        If _enablePreview Then
            ' Invalid input hides the preview text and shows the warning icon with the information
            ' label instead. Validation has already set the error icon and callout at this point.
            If Not IsValidUserInput() Then
                lblPreviewInformation.Visible = True
                pbxInformation.Visible = True
                lblPreview.Visible = False
            Else
                Dim uiVariable = CreateVariable()

                If rdbPreviewValueSource.Checked Then
                    ' Use current value
                    lblPreview.Text = uiVariable.Resolve(GetCurrentSourceValue, AddressOf ExtensionMethods.ToLiteralDateTime)
                Else
                    ' Use value from date time picker
                    lblPreview.Text = uiVariable.Resolve(dtpPreviewTime.Value, AddressOf ExtensionMethods.ToLiteralDateTime)
                End If

                lblPreviewInformation.Visible = False
                pbxInformation.Visible = False
                lblPreview.Visible = True
            End If
        End If
    End Sub

#End Region

#Region "Event Handler"

    Private Sub frmDateTimeVariable_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' No unsaved-changes prompt is shown when the whole application exits.
        If e.CloseReason = CloseReason.ApplicationExitCall Then Exit Sub

        ' A modal form gets DialogResult Cancel from the cancel button, the Escape key
        ' (CancelButton) and the window's close box. All three paths therefore get the same
        ' unsaved-changes check. The apply button sets OK and skips it.
        If Me.DialogResult = DialogResult.Cancel Then
            Dim result = DialogResult.OK

            If CheckModifications() Then
                Using uc As New frmUnsavedChanges
                    result = uc.ShowDialog()
                End Using
            End If

            ' The form is closed as cancelled when frmUnsavedChanges returns OK, or when nothing
            ' changed, because result starts as OK. Any other answer sets e.Cancel and keeps the
            ' dialog open with its edits.
            If result = DialogResult.OK Then
                Me.DialogResult = DialogResult.Cancel
            Else
                e.Cancel = True
            End If
        End If

        ' Focus returns to the owner only when the close actually goes ahead.
        If Not e.Cancel AndAlso Owner IsNot Nothing Then Owner.Select()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        If IsValidUserInput() Then
            _variable = CreateVariable()

            ' Setting DialogResult closes the modal form. FormClosing then sees OK and does not
            ' prompt. With invalid input the dialog stays open and shows the error.
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub cmbSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSource.SelectedIndexChanged
        ' "d" and "t" are the short date and short time patterns of the current culture.
        lblCurrentSourceValue.Text = String.Format(My.Resources.frmDateTimeVariable_CurrentValue, String.Format("{0} {1}", GetCurrentSourceValue.ToString("d"), GetCurrentSourceValue.ToString("t")))

        ' Update preview, also for the custom time, as the source decides whether the input is valid
        UpdatePreview()
    End Sub

    Private Sub cmbFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFormat.SelectedIndexChanged
        UpdatePreview()
    End Sub

    Private Sub dtpPreviewTime_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpPreviewTime.ValueChanged
        UpdatePreview()
    End Sub

    Private Sub rdbPreviewValueCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbPreviewValueCustom.CheckedChanged
        ' The picker is usable only while the custom preview time is chosen.
        dtpPreviewTime.Enabled = rdbPreviewValueCustom.Checked
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' Switching between the two radio buttons raises CheckedChanged on both, so the preview is
    ''' computed twice per switch.
    ''' </summary>
    Private Sub rdbPreviewValueSource_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbPreviewValueSource.CheckedChanged
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' The label and the current field are updated first, because the explanation and the preview
    ''' below read those fields.
    ''' </summary>
    Private Sub dateTimeFragmentManipulator_ManipulationSaved(sender As Object, e As EventArgs)
        ' Update the manipulation button text
        UpdateManipulation(_dateTimeFragmentManipulator.Fragment, _dateTimeFragmentManipulator.Manipulation)

        ' Update manipulation explanation
        UpdateManipulationExplanation()

        ' Update preview
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' The field is cleared so the next edit click creates a new manipulator. The handlers are
    ''' removed first, because after the field is set to Nothing the instance can no longer be
    ''' reached. The highlighted button is not tracked, so all five edit buttons are reset to their
    ''' panel background.
    ''' </summary>
    Private Sub dateTimeFragmentManipulator_Disposed(ByVal sender As Object, ByVal e As EventArgs)
        ' Remove event handlers
        RemoveHandler _dateTimeFragmentManipulator.ManipulationSaved, AddressOf dateTimeFragmentManipulator_ManipulationSaved
        RemoveHandler _dateTimeFragmentManipulator.Disposed, AddressOf dateTimeFragmentManipulator_Disposed

        ' Unselect 
        _dateTimeFragmentManipulator = Nothing
        btnEditYearManipulation.BackColor = tlpYearManipulation.BackColor
        btnEditYearManipulation.FlatAppearance.BorderColor = tlpYearManipulation.BackColor
        btnEditMonthManipulation.BackColor = tlpMonthManipulation.BackColor
        btnEditMonthManipulation.FlatAppearance.BorderColor = tlpMonthManipulation.BackColor
        btnEditDayManipulation.BackColor = tlpDayManipulation.BackColor
        btnEditDayManipulation.FlatAppearance.BorderColor = tlpDayManipulation.BackColor
        btnEditHourManipulation.BackColor = tlpHourManipulation.BackColor
        btnEditHourManipulation.FlatAppearance.BorderColor = tlpHourManipulation.BackColor
        btnEditMinuteManipulation.BackColor = tlpMinuteManipulation.BackColor
        btnEditMinuteManipulation.FlatAppearance.BorderColor = tlpMinuteManipulation.BackColor
    End Sub

    Private Sub btnEditYearManipulation_Click(sender As Object, e As EventArgs) Handles btnEditYearManipulation.Click
        ' The button keeps the hover colour as a marker while its manipulator is open.
        ' dateTimeFragmentManipulator_Disposed removes it again.
        btnEditYearManipulation.BackColor = btnEditYearManipulation.FlatAppearance.MouseOverBackColor
        btnEditYearManipulation.FlatAppearance.BorderColor = btnEditYearManipulation.FlatAppearance.MouseOverBackColor

        EditManipulation(DateTimeFragment.Year, _currentYearManipulation, btnEditYearManipulation)
    End Sub

    Private Sub btnEditMonthManipulation_Click(sender As Object, e As EventArgs) Handles btnEditMonthManipulation.Click
        btnEditMonthManipulation.BackColor = btnEditMonthManipulation.FlatAppearance.MouseOverBackColor
        btnEditMonthManipulation.FlatAppearance.BorderColor = btnEditMonthManipulation.FlatAppearance.MouseOverBackColor

        EditManipulation(DateTimeFragment.Month, _currentMonthManipulation, btnEditMonthManipulation)
    End Sub

    Private Sub btnEditDayManipulation_Click(sender As Object, e As EventArgs) Handles btnEditDayManipulation.Click
        btnEditDayManipulation.BackColor = btnEditDayManipulation.FlatAppearance.MouseOverBackColor
        btnEditDayManipulation.FlatAppearance.BorderColor = btnEditDayManipulation.FlatAppearance.MouseOverBackColor

        EditManipulation(DateTimeFragment.Day, _currentDayManipulation, btnEditDayManipulation)
    End Sub

    Private Sub btnEditHourManipulation_Click(sender As Object, e As EventArgs) Handles btnEditHourManipulation.Click
        btnEditHourManipulation.BackColor = btnEditHourManipulation.FlatAppearance.MouseOverBackColor
        btnEditHourManipulation.FlatAppearance.BorderColor = btnEditHourManipulation.FlatAppearance.MouseOverBackColor

        EditManipulation(DateTimeFragment.Hour, _currentHourManipulation, btnEditHourManipulation)
    End Sub

    Private Sub btnEditMinuteManipulation_Click(sender As Object, e As EventArgs) Handles btnEditMinuteManipulation.Click
        btnEditMinuteManipulation.BackColor = btnEditMinuteManipulation.FlatAppearance.MouseOverBackColor
        btnEditMinuteManipulation.FlatAppearance.BorderColor = btnEditMinuteManipulation.FlatAppearance.MouseOverBackColor

        EditManipulation(DateTimeFragment.Minute, _currentMinuteManipulation, btnEditMinuteManipulation)
    End Sub

#End Region

End Class
