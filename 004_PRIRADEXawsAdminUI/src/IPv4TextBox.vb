' Combines four digit-only text fields and three dot labels into one IPv4 address entry control.
' Each inner field filters keystrokes and raises events for navigation keys, clipboard shortcuts,
' whole-text deletion and reaching its length limit. The outer control handles those events to
' move focus between neighbouring fields, clear or select all four together, and copy, cut or
' paste either a single field or a whole dotted address. IpAddress reads the fields as bytes only
' when every field holds a number from 0 to 255, and writes them by splitting a dotted string.
' Enabling or disabling the control passes the state to the fields and recolours the background.
Imports System.ComponentModel
Imports System.Net

''' <summary>
''' Fields are wired to fixed neighbours: field n hands focus to n+1 on period, right arrow at the
''' end or a full-length entry, and back to n-1 on left arrow at the start or Backspace in an empty
''' field.
''' </summary>
Public Class IPv4TextBox

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Called once with Nothing so the fields and colours match the initial Enabled state right
        ' after construction, before any real EnabledChanged has happened.
        OnEnabledChanged(Nothing)

    End Sub

    ''' <summary>
    ''' Get yields Nothing unless all four fields are valid; fields holding 192, 168, 0 and 1
    ''' produce the bytes in that order, field 0 first.
    ''' </summary>
    Public Property IpAddress As IPAddress
        Get
            Dim returnValue As IPAddress = Nothing
            ' IsValid must be checked first because Value parses the text as a Byte, which throws
            ' for empty text or numbers above 255.
            If Me.IsValid Then
                returnValue = New IPAddress(New Byte() {txtOctett0.Value, txtOctett1.Value, txtOctett2.Value, txtOctett3.Value})
            End If

            Return returnValue
        End Get
        Set(value As IPAddress)
            ' An address whose text does not split into four all-digit parts that fit the fields,
            ' such as an IPv6 address, leaves the fields unchanged; Nothing clears them.
            If value IsNot Nothing Then
                Dim valueString As String = value.ToString
                If valueString.Length > 0 Then
                    Dim result() As String = valueString.Split("."c)
                    ' All four parts are checked before any field is written, so one bad part
                    ' leaves every field as it was instead of half-updated.
                    If result.Length = 4 AndAlso
                txtOctett0.CheckValueAndLength(result(0)) AndAlso
                txtOctett1.CheckValueAndLength(result(1)) AndAlso
                txtOctett2.CheckValueAndLength(result(2)) AndAlso
                txtOctett3.CheckValueAndLength(result(3)) Then
                        txtOctett0.ParseValue(result(0))
                        txtOctett1.ParseValue(result(1))
                        txtOctett2.ParseValue(result(2))
                        txtOctett3.ParseValue(result(3))
                    End If
                End If
            Else
                txtOctett0.Clear()
                txtOctett1.Clear()
                txtOctett2.Clear()
                txtOctett3.Clear()
            End If
        End Set
    End Property

    ''' <summary>
    ''' True only when each field is non-empty and parses to 0..255.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            Return txtOctett0.IsValidIPValue AndAlso
            txtOctett1.IsValidIPValue AndAlso
            txtOctett2.IsValidIPValue AndAlso
            txtOctett3.IsValidIPValue
        End Get
    End Property

    ''' <summary>
    ''' A partly filled control is neither empty nor valid.
    ''' </summary>
    Public ReadOnly Property IsEmpty As Boolean
        Get
            If txtOctett0.Text.Length = 0 AndAlso txtOctett1.Text.Length = 0 AndAlso
           txtOctett2.Text.Length = 0 AndAlso txtOctett3.Text.Length = 0 Then

                Return True
            End If

            Return False
        End Get
    End Property


#Region "Deselection"

    ''' <summary>
    ''' Clicking into one field drops the selection in the other three, so a select-all spanning
    ''' every field does not linger and skew the selected-field count used by copy and cut.
    ''' </summary>
    Private Sub txtOctett0_MouseDown(sender As Object, e As MouseEventArgs) Handles txtOctett0.MouseDown
        txtOctett1.SelectionLength = 0
        txtOctett2.SelectionLength = 0
        txtOctett3.SelectionLength = 0
    End Sub
    Private Sub txtOctett1_MouseDown(sender As Object, e As MouseEventArgs) Handles txtOctett1.MouseDown
        txtOctett0.SelectionLength = 0
        txtOctett2.SelectionLength = 0
        txtOctett3.SelectionLength = 0
    End Sub
    Private Sub txtOctett2_MouseDown(sender As Object, e As MouseEventArgs) Handles txtOctett2.MouseDown
        txtOctett0.SelectionLength = 0
        txtOctett1.SelectionLength = 0
        txtOctett3.SelectionLength = 0
    End Sub
    Private Sub txtOctett3_MouseDown(sender As Object, e As MouseEventArgs) Handles txtOctett3.MouseDown
        txtOctett0.SelectionLength = 0
        txtOctett1.SelectionLength = 0
        txtOctett2.SelectionLength = 0
    End Sub

#End Region

#Region "Typing Navigation"

    ''' <summary>
    ''' Raised when Backspace is pressed in an already empty field; focus goes back one field with
    ''' the caret at its end, so further Backspace presses keep deleting digits there.
    ''' </summary>
    Private Sub txtOctett1_DeletingTextComplete(sender As Object, e As EventArgs) Handles txtOctett1.BackDeletingComplete
        txtOctett0.Focus()
        txtOctett0.SelectionStart = txtOctett0.Text.Length
    End Sub

    Private Sub txtOctett2_DeletingTextComplete(sender As Object, e As EventArgs) Handles txtOctett2.BackDeletingComplete
        txtOctett1.Focus()
        txtOctett1.SelectionStart = txtOctett1.Text.Length
    End Sub

    Private Sub txtOctett3_DeletingTextComplete(sender As Object, e As EventArgs) Handles txtOctett3.BackDeletingComplete
        txtOctett2.Focus()
        txtOctett2.SelectionStart = txtOctett2.Text.Length
    End Sub

#End Region

#Region "DeleteWholeText / MaxLength / PointKey Pressed"

    ''' <summary>
    ''' An empty field with no selection also counts as fully selected, since 0 equals 0.
    ''' </summary>
    Private Sub txtOctett_RemovingWholeText(sender As Object, e As EventArgs) Handles txtOctett0.RemovingWholeText, txtOctett1.RemovingWholeText, txtOctett2.RemovingWholeText, txtOctett3.RemovingWholeText
        ' All four are cleared only when every field is fully selected or empty, as after Ctrl+A;
        ' otherwise Delete acts only inside the sender.
        If txtOctett0.IsFullySelectedOrEmpty AndAlso txtOctett1.IsFullySelectedOrEmpty AndAlso txtOctett2.IsFullySelectedOrEmpty AndAlso txtOctett3.IsFullySelectedOrEmpty Then
            ' Skipped when everything is already empty, so focus is not pulled to field 0 for
            ' nothing.
            If txtOctett0.Text.Length + txtOctett1.Text.Length + txtOctett2.Text.Length + txtOctett3.Text.Length > 0 Then

                txtOctett0.Clear()
                txtOctett1.Clear()
                txtOctett2.Clear()
                txtOctett3.Clear()

                txtOctett0.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Typing the last allowed digit with the caret at the end jumps to the next field; field 3 has
    ''' no such handler, so input stops there.
    ''' </summary>
    Private Sub txtOctett0_MaxTextLengthReached(sender As Object, e As EventArgs) Handles txtOctett0.MaxTextLengthReached
        txtOctett1.Focus()
    End Sub

    Private Sub txtOctett1_MaxTextLengthReached(sender As Object, e As EventArgs) Handles txtOctett1.MaxTextLengthReached
        txtOctett2.Focus()
    End Sub

    Private Sub txtOctett2_MaxTextLengthReached(sender As Object, e As EventArgs) Handles txtOctett2.MaxTextLengthReached
        txtOctett3.Focus()
    End Sub

    ''' <summary>
    ''' The field raises this only when the caret sits after non-empty text, so a period cannot skip
    ''' an empty octet.
    ''' </summary>
    Private Sub txtOctett0_PointKeyPressed(sender As Object, e As EventArgs) Handles txtOctett0.PointKeyPressed
        txtOctett1.Focus()
    End Sub

    Private Sub txtOctett1_PointKeyPressed(sender As Object, e As EventArgs) Handles txtOctett1.PointKeyPressed
        txtOctett2.Focus()
    End Sub

    Private Sub txtOctett2_PointKeyPressed(sender As Object, e As EventArgs) Handles txtOctett2.PointKeyPressed
        txtOctett3.Focus()
    End Sub

#End Region

#Region "Copy/Cut - Paste"

    Private Sub CopyTextToClipboard(txtOctettFocused As IPv4TextField, clearFields As Boolean)
        If txtOctettFocused.IsSelected AndAlso txtOctett0.Text.Length + txtOctett1.Text.Length +
            txtOctett2.Text.Length + txtOctett3.Text.Length > 0 Then

            Dim selectedTextFieldsCount As Int32 = 0
            If txtOctett0.IsSelected Then selectedTextFieldsCount += 1
            If txtOctett1.IsSelected Then selectedTextFieldsCount += 1
            If txtOctett2.IsSelected Then selectedTextFieldsCount += 1
            If txtOctett3.IsSelected Then selectedTextFieldsCount += 1

            If selectedTextFieldsCount = 1 Then
                Clipboard.SetText(txtOctettFocused.SelectedText)
                If clearFields Then
                    txtOctettFocused.SelectedText = String.Empty
                End If
            ElseIf selectedTextFieldsCount = 4 Then
                Clipboard.SetText($"{txtOctett0.Text}.{txtOctett1.Text}.{txtOctett2.Text}.{txtOctett3.Text}")
                If clearFields Then
                    txtOctett0.Clear()
                    txtOctett1.Clear()
                    txtOctett2.Clear()
                    txtOctett3.Clear()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Raised by the fields on Ctrl+C or Alt+C.
    ''' </summary>
    Private Sub txtOctett_CopyingText(sender As Object, e As EventArgs) Handles txtOctett0.CopyingText,
    txtOctett1.CopyingText, txtOctett2.CopyingText, txtOctett3.CopyingText
        CopyTextToClipboard(CType(sender, IPv4TextField), False)
    End Sub

    ''' <summary>
    ''' Raised on Ctrl+X or Alt+X; same as copy but the copied text is removed.
    ''' </summary>
    Private Sub txtOctett_CuttingText(sender As Object, e As EventArgs) Handles txtOctett0.CuttingText,
    txtOctett1.CuttingText, txtOctett2.CuttingText, txtOctett3.CuttingText
        CopyTextToClipboard(CType(sender, IPv4TextField), True)
    End Sub

    ''' <summary>
    ''' Three cases: a fully selected or empty field takes a short value alone; a too-long value is
    ''' read as a whole dotted address when every field is selected or empty; a partial selection
    ''' takes text that fits the remaining room.
    ''' </summary>
    Private Sub txtOctett_PastingText(sender As Object, e As EventArgs) Handles txtOctett0.PastingText,
    txtOctett1.PastingText, txtOctett2.PastingText, txtOctett3.PastingText
        If Clipboard.ContainsText Then
            Dim txtOctetFocused As IPv4TextField = CType(sender, IPv4TextField)
            ' Surrounding whitespace is removed so a copied address with a trailing newline still
            ' fits.
            Dim textToPaste As String = Clipboard.GetText().Trim
            If txtOctetFocused.IsFullySelectedOrEmpty Then
                If textToPaste.Length <= txtOctetFocused.MaxLength Then
                    Dim otherFullySelectedFieldsCount As Int32 = 0
                    ' Fields are told apart by Name so the sender itself is left out of the count.
                    If txtOctetFocused.Name <> txtOctett0.Name Then
                        If txtOctett0.IsFullySelected Then otherFullySelectedFieldsCount += 1
                    End If
                    If txtOctetFocused.Name <> txtOctett1.Name Then
                        If txtOctett1.IsFullySelected Then otherFullySelectedFieldsCount += 1
                    End If
                    If txtOctetFocused.Name <> txtOctett2.Name Then
                        If txtOctett2.IsFullySelected Then otherFullySelectedFieldsCount += 1
                    End If
                    If txtOctetFocused.Name <> txtOctett3.Name Then
                        If txtOctett3.IsFullySelected Then otherFullySelectedFieldsCount += 1
                    End If
                    ' If another field is also fully selected, e.g. after Ctrl+A, a single short
                    ' value is not pasted at all.
                    If otherFullySelectedFieldsCount <= 0 Then
                        ' Room is MaxLength minus current length plus selected length; with
                        ' MaxLength 3 and text "12" with "2" selected, room is 3-2+1 = 2, so "45"
                        ' fits and "456" does not.
                        If (txtOctetFocused.MaxLength - txtOctetFocused.Text.Length + txtOctetFocused.SelectionLength) >= textToPaste.Length Then
                            txtOctetFocused.SelectedText = textToPaste
                            Exit Sub
                        End If
                    End If
                Else
                    Dim allOtherTextFieldsFullySelectedCount As Int32 = 0
                    If txtOctetFocused.Name <> txtOctett0.Name AndAlso txtOctett0.IsFullySelectedOrEmpty Then allOtherTextFieldsFullySelectedCount += 1
                    If txtOctetFocused.Name <> txtOctett1.Name AndAlso txtOctett1.IsFullySelectedOrEmpty Then allOtherTextFieldsFullySelectedCount += 1
                    If txtOctetFocused.Name <> txtOctett2.Name AndAlso txtOctett2.IsFullySelectedOrEmpty Then allOtherTextFieldsFullySelectedCount += 1
                    If txtOctetFocused.Name <> txtOctett3.Name AndAlso txtOctett3.IsFullySelectedOrEmpty Then allOtherTextFieldsFullySelectedCount += 1
                    If allOtherTextFieldsFullySelectedCount = 3 Then
                        Dim resultOctetts() As String = textToPaste.Split("."c)
                        ' Parts are only checked for digits and length here, not for 0..255, so an
                        ' out-of-range part is written and IsValid stays False.
                        If resultOctetts.Length = 4 AndAlso
                        txtOctett0.CheckValueAndLength(resultOctetts(0)) AndAlso
                        txtOctett1.CheckValueAndLength(resultOctetts(1)) AndAlso
                        txtOctett2.CheckValueAndLength(resultOctetts(2)) AndAlso
                        txtOctett3.CheckValueAndLength(resultOctetts(3)) Then
                            ' Field 0 is focused and all selections cleared before writing so the
                            ' pasted address does not appear highlighted.
                            If Not txtOctett0.Focused Then
                                txtOctett0.Focus()
                            End If
                            txtOctett0.SelectionLength = 0
                            txtOctett1.SelectionLength = 0
                            txtOctett2.SelectionLength = 0
                            txtOctett3.SelectionLength = 0

                            txtOctett0.ParseValue(resultOctetts(0))
                            txtOctett1.ParseValue(resultOctetts(1))
                            txtOctett2.ParseValue(resultOctetts(2))
                            txtOctett3.ParseValue(resultOctetts(3))
                            Exit Sub
                        End If
                    End If
                End If
            Else
                ' Partial selection: the text replaces the selection only if it fits the room left
                ' in this field.
                If textToPaste.Length <= txtOctetFocused.MaxLength Then
                    If (txtOctetFocused.MaxLength - txtOctetFocused.Text.Length + txtOctetFocused.SelectionLength) >= textToPaste.Length Then
                        txtOctetFocused.SelectedText = textToPaste
                        Exit Sub
                    End If

                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' Field 0 is focused before selecting, so all four end up selected and copy or cut then sees
    ''' four selected fields.
    ''' </summary>
    Private Sub txtOctett_SelectAllPerformed(sender As Object, e As EventArgs) Handles txtOctett0.SelectAllPerformed,
    txtOctett1.SelectAllPerformed, txtOctett2.SelectAllPerformed, txtOctett3.SelectAllPerformed
        txtOctett0.Focus()
        txtOctett0.SelectAll()
        txtOctett1.SelectAll()
        txtOctett2.SelectAll()
        txtOctett3.SelectAll()
    End Sub

    ''' <summary>
    ''' Any field losing focus clears the selection in all four.
    ''' </summary>
    Private Sub txtOctett_Leave(sender As Object, e As EventArgs) Handles txtOctett0.Leave, txtOctett1.Leave, txtOctett2.Leave, txtOctett3.Leave
        txtOctett0.SelectionLength = 0
        txtOctett1.SelectionLength = 0
        txtOctett2.SelectionLength = 0
        txtOctett3.SelectionLength = 0
    End Sub

#End Region

#Region "Right most / Left most reached"

    ''' <summary>
    ''' Only fields 0 to 2 are wired; right arrow at the end of field 3 stays there. The receiving
    ''' field selects all its text on entry.
    ''' </summary>
    Private Sub txtOctett_RightMostSideReached(sender As Object, e As EventArgs) Handles txtOctett0.RightMostSideReached,
    txtOctett1.RightMostSideReached, txtOctett2.RightMostSideReached
        Select Case (CType(sender, IPv4TextField)).Name
            Case txtOctett0.Name
                txtOctett1.Focus()
            Case txtOctett1.Name
                txtOctett2.Focus()
            Case txtOctett2.Name
                txtOctett3.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Left arrow with the caret at position 0 of fields 1 to 3 moves to the previous field.
    ''' </summary>
    Private Sub txtOctett_LeftMostSideReached(sender As Object, e As EventArgs) Handles txtOctett1.LeftMostSideReached,
    txtOctett2.LeftMostSideReached, txtOctett3.LeftMostSideReached

        Select Case (CType(sender, IPv4TextField)).Name
            Case txtOctett1.Name
                txtOctett0.Focus()
            Case txtOctett2.Name
                txtOctett1.Focus()
                Exit Sub
            Case txtOctett3.Name
                txtOctett2.Focus()
                Exit Sub
        End Select

    End Sub
#End Region

    ''' <summary>
    ''' Besides the fields, the panel and dot labels are recoloured so the whole control looks
    ''' greyed out when disabled.
    ''' </summary>
    Protected Overrides Sub OnEnabledChanged(e As EventArgs)
        MyBase.OnEnabledChanged(e)
        If Me.Enabled Then

            txtOctett0.Enabled = True
            txtOctett1.Enabled = True
            txtOctett2.Enabled = True
            txtOctett3.Enabled = True

            pnlContent.BackColor = SystemColors.Window
            txtPoint0.BackColor = Color.White
            txtPoint1.BackColor = Color.White
            txtPoint2.BackColor = Color.White

        Else
            txtOctett0.Enabled = False
            txtOctett1.Enabled = False
            txtOctett2.Enabled = False
            txtOctett3.Enabled = False

            pnlContent.BackColor = SystemColors.Control
            txtPoint0.BackColor = SystemColors.Control
            txtPoint1.BackColor = SystemColors.Control
            txtPoint2.BackColor = SystemColors.Control

        End If
    End Sub

    Public Shared Function CompareIPAddresses(firstAddress As IPAddress, secondAddress As IPAddress) As ComparisonResult
        If firstAddress Is Nothing OrElse secondAddress Is Nothing Then
            Throw New ArgumentException("Comparison Error (B19B)")
        End If
        Dim result As ComparisonResult
        If firstAddress.Equals(secondAddress) Then
            result = ComparisonResult.Equal
        Else
            firstAddress.GetAddressBytes()
            Dim aBytes() As Byte = firstAddress.GetAddressBytes()
            Dim bBytes() As Byte = secondAddress.GetAddressBytes()
            For i As Int32 = 0 To (aBytes.Length - 1)
                If aBytes(i) > bBytes(i) Then
                    result = ComparisonResult.LeftBigger
                    Exit For
                ElseIf aBytes(i) < bBytes(i) Then
                    result = ComparisonResult.RightBigger
                    Exit For
                End If
            Next i
        End If

        Return result
    End Function
    ''' <summary>
    ''' Equal is 0, so it is also the default result.
    ''' </summary>
    Public Enum ComparisonResult
        Equal = 0
        LeftBigger = 1
        RightBigger = 2
    End Enum

    ''' <summary>
    ''' TextBox for one octet that lets only digits and editing keys through and reports navigation
    ''' and clipboard keys to the outer control as events.
    ''' </summary>
    Friend Class IPv4TextField
        Inherits TextBox

        ''' <summary>
        ''' All events are raised with Nothing as the event argument.
        ''' </summary>
        Public Event PointKeyPressed(ByVal sender As Object, ByVal e As EventArgs)
        Public Event PastingText(ByVal sender As Object, ByVal e As EventArgs)
        Public Event CopyingText(ByVal sender As Object, ByVal e As EventArgs)
        Public Event CuttingText(ByVal sender As Object, ByVal e As EventArgs)
        Public Event RemovingWholeText(ByVal sender As Object, ByVal e As EventArgs)
        Public Event SelectAllPerformed(ByVal sender As Object, ByVal e As EventArgs)
        Public Event BackDeletingComplete(ByVal sender As Object, ByVal e As EventArgs)
        Public Event MaxTextLengthReached(ByVal sender As Object, ByVal e As EventArgs)
        Public Event RightMostSideReached(ByVal sender As Object, ByVal e As EventArgs)
        Public Event LeftMostSideReached(ByVal sender As Object, ByVal e As EventArgs)

        ' Umschaltung der KeyPress()-Event Sperrung 
        '  um keine weiteren Steuerzeichen, wie bspw. "STRG+C" (für Kopieren), außer "Delete" und "Backspace" 
        '  (und "Cursor links / rechts", usw) zu erlauben.
        Private _operationAllowed As Boolean = False

        ''' <summary>
        ''' Set while text is written by paste or ParseValue so OnTextChanged does not move focus;
        ''' reset on the next KeyDown.
        ''' </summary>
        Private _updatingText As Boolean = False

        ''' <summary>
        ''' True only when the field has text and part or all of it is selected.
        ''' </summary>
        Public ReadOnly Property IsSelected As Boolean
            Get
                If Me.Text.Length > 0 AndAlso Me.SelectionLength > 0 Then
                    Return True
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' True for an empty field as well, since a length of 0 matches a selection of 0.
        ''' </summary>
        Public ReadOnly Property IsFullySelectedOrEmpty As Boolean
            Get
                If Me.SelectionLength = Me.Text.Length Then
                    Return True
                End If
                Return False
            End Get
        End Property

        Public ReadOnly Property IsFullySelected As Boolean
            Get
                If Me.Text.Length > 0 AndAlso Me.SelectionLength = Me.Text.Length Then
                    Return True
                End If
                Return False
            End Get
        End Property

        Public ReadOnly Property IsEmpty As Boolean
            Get
                If Me.Text.Length = 0 Then
                    Return True
                End If
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Unlike IsValidValue, empty text counts as invalid here.
        ''' </summary>
        Public ReadOnly Property IsValidIPValue As Boolean
            Get
                If Me.Text.Length = 0 Then
                    Return False
                End If
                Return IsValidValue()
            End Get
        End Property

        ''' <summary>
        ''' Throws for empty or out-of-range text; callers check IsValidIPValue first.
        ''' </summary>
        Public ReadOnly Property Value As Byte
            Get
                Return Byte.Parse(Me.Text)
            End Get
        End Property

        ''' <summary>
        ''' Accepts an empty string; checks only digits and length, not the 0..255 range.
        ''' </summary>
        Public Function CheckValueAndLength(ByRef text As String) As Boolean
            If text.Length > Me.MaxLength Then
                Return False
            End If
            For Each c As Char In text
                If Not Char.IsDigit(c) Then
                    Return False
                End If
            Next c
            Return True
        End Function

        ''' <summary>
        ''' Empty text is accepted; otherwise the text must parse as an Int32 between 0 and 255.
        ''' </summary>
        Public Function IsValidValue() As Boolean
            Dim octettValue As Int32 = -1
            If Me.Text.Length > 0 Then
                If Not Int32.TryParse(Me.Text, octettValue) OrElse octettValue < 0 OrElse octettValue > 255 Then
                    Return False
                End If
            End If
            Return True
        End Function

        ''' <summary>
        ''' The flag is set before writing so OnTextChanged does not raise MaxTextLengthReached; on
        ''' a failed check the text is left unchanged and False returned.
        ''' </summary>
        Public Function ParseValue(valueString As String) As Boolean
            _updatingText = True
            If Me.CheckValueAndLength(valueString) Then
                Me.Text = valueString

                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Both flags are reset on every key; events are raised before the base handler runs.
        ''' </summary>
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            _updatingText = False
            _operationAllowed = False
            If e.Control OrElse e.Alt Then
                Select Case e.KeyCode

                    Case Keys.V
                        ' Set before PastingText so text written by the paste does not trigger a
                        ' focus jump.
                        _updatingText = True
                        RaiseEvent PastingText(Me, Nothing)

                    Case Keys.C
                        RaiseEvent CopyingText(Me, Nothing)

                    Case Keys.X
                        RaiseEvent CuttingText(Me, Nothing)

                    Case Keys.A
                        RaiseEvent SelectAllPerformed(Me, Nothing)
                End Select
            Else
                Select Case e.KeyCode
                    Case Keys.OemPeriod, Keys.Decimal
                        ' The period character itself is still blocked later by OnKeyPress, since
                        ' it is not a digit.
                        If Me.Text.Length > 0 AndAlso Me.Text.Length = Me.SelectionStart Then
                            RaiseEvent PointKeyPressed(Me, Nothing)
                        End If

                    Case Keys.Delete
                        ' Lets the KeyPress following this key pass the digit filter once.
                        _operationAllowed = True
                        If Me.Text.Length = Me.SelectionLength Then
                            RaiseEvent RemovingWholeText(Me, Nothing)
                        End If

                    Case Keys.Back
                        _operationAllowed = True
                        ' Backspace in an already empty field signals that deletion should
                        ' continue in the previous field.
                        If Me.Text.Length = 0 Then
                            RaiseEvent BackDeletingComplete(Me, Nothing)
                        End If

                    Case Keys.Right
                        If Me.SelectionStart = Me.Text.Length Then
                            RaiseEvent RightMostSideReached(Me, Nothing)
                        End If

                    Case Keys.Left
                        If Me.SelectionStart = 0 Then
                            RaiseEvent LeftMostSideReached(Me, Nothing)
                        End If
                End Select

            End If
            MyBase.OnKeyDown(e)
        End Sub

        ''' <summary>
        ''' A non-digit character is dropped unless the preceding KeyDown allowed it; the permission
        ''' is used up after one pass.
        ''' </summary>
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If Not _operationAllowed AndAlso Not Char.IsDigit(e.KeyChar) Then
                e.Handled = True
            Else
                _operationAllowed = False
                MyBase.OnKeyPress(e)
            End If
        End Sub

        ''' <summary>
        ''' Only at full length is the text checked: with MaxLength 3, typing "256" colours it red
        ''' and, when typed with the caret at the end, moves focus to the next field.
        ''' </summary>
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            If Me.Text.Length = Me.MaxLength Then
                If Not _updatingText AndAlso Me.SelectionStart = Me.MaxLength Then
                    RaiseEvent MaxTextLengthReached(Me, Nothing)
                End If
                If Not IsValidValue() Then
                    Me.ForeColor = Color.Red
                Else
                    Me.ForeColor = SystemColors.WindowText
                End If
            Else
                Me.ForeColor = SystemColors.WindowText
            End If

            MyBase.OnTextChanged(e)
        End Sub

        ''' <summary>
        ''' Selecting on entry means typing into a field replaces its old value.
        ''' </summary>
        Protected Overrides Sub OnEnter(e As EventArgs)
            Me.SelectAll()
            MyBase.OnEnter(e)
        End Sub

        ''' <summary>
        ''' Every window message except number 123 is passed on to the base handler; that one is
        ''' dropped.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            If m.Msg <> 123 Then
                MyBase.WndProc(m)
            End If
        End Sub

    End Class

End Class
