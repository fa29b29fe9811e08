' A Windows Forms user control that holds one input control per kind of attribute value (boolean,
' date/time, integer, decimal, double, long, long shown as date/time, and string/binary) and shows
' at most one of them at a time. ShowInputField chooses and shows the control for an attribute
' type, SetValue fills it from an existing comparison value, CheckInput validates the visible
' control, and GetComparisonValueInput reads it back as a typed comparison value. Which control is
' visible is the only state these methods share. Callers should pass the same type, attribute name
' and directory service to ShowInputField and GetComparisonValueInput so that the value is read
' from the control the user actually sees.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Attribute

Public Class ValueInputContainer
    ''' <summary>
    ''' Raised after every visibility change. ShowInputField raises it twice, once through
    ''' HideComparisonInputFields and once at its own end, so handlers must tolerate repeats.
    ''' </summary>
    Public Event InputValueControlChanged(sender As Object, e As EventArgs)

    Public Sub New()

        InitializeComponent()

        If DesignMode Then
            Me.BackColor = Color.Gainsboro
        End If
    End Sub

    ''' <summary>
    ''' Keeps the offered width and takes only the height from the layout panel, so the container
    ''' stretches horizontally while its height follows the visible input. For example, a proposed
    ''' 400x0 with a panel preference of 250x28 gives 400x28.
    ''' </summary>
    Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
        Dim preferredSizeCb = Me.TableLayoutPanel1.GetPreferredSize(proposedSize)
        Return New Size(proposedSize.Width, preferredSizeCb.Height)
    End Function

    ''' <summary>
    ''' Chooses the control to read by the arguments, not by which control is visible. If these
    ''' arguments differ from those last given to ShowInputField, the value comes from a hidden
    ''' control.
    ''' </summary>
    Public Function GetComparisonValueInput(type As AttributeType, attributeName As String, directoryServiceType As DirectoryServiceType) As AttributeComparisonValue

        Select Case type

            Case AttributeType.Boolean
                Return New AttributeComparisonValueBoolean(Me.inputAttributeValueBoolean.Value)

            Case AttributeType.GeneralizedTime
                ' GeneralizedTime and DateTime share one control. The second argument, True here
                ' and False below, carries the distinction into the comparison value.
                Return New AttributeComparisonValueDateTime(Me.inputAttributeValueDateTime.Value, True)

            Case AttributeType.DateTime
                Return New AttributeComparisonValueDateTime(Me.inputAttributeValueDateTime.Value, False)

            Case AttributeType.Integer
                Return New AttributeComparisonValueInteger(Me.inputAttributeValueInteger.Value)

            Case AttributeType.Decimal
                Return New AttributeComparisonValueDecimal(Me.inputAttributeValueDecimal.Value)

            Case AttributeType.Double
                Return New AttributeComparisonValueDouble(Me.inputAttributeValueDouble.Value)

            ' Only an ActiveDirectory source whose attribute name is in
            ' LARGE_INTEGER_AS_DATETIME_ATTRIBUTES reads the date-time variant and passes True.
            ' The same name from any other service type reads the plain long control and passes
            ' False.
            Case AttributeType.LargeInteger
                Dim isLargeIntegerAsDateTimeAttribute As Boolean = False
                If directoryServiceType = DirectoryServiceType.ActiveDirectory Then
                    If ActiveDirectorySource.LARGE_INTEGER_AS_DATETIME_ATTRIBUTES.Contains(attributeName) Then
                        isLargeIntegerAsDateTimeAttribute = True
                    End If
                End If
                If isLargeIntegerAsDateTimeAttribute Then
                    Return New AttributeComparisonValueLong(Me.inputAttributeValueLongAsDateTime.Value, True)
                Else
                    Return New AttributeComparisonValueLong(Me.inputAttributeValueLong.Value, False)
                End If


            ' OctetString and Binary both read from the string control, which ShowInputField
            ' switches into binary mode for these types.
            Case AttributeType.OctetString
                Return New AttributeComparisonValueBinary(Me.inputAttributeValueString.Value)

            Case AttributeType.Binary
                Return New AttributeComparisonValueBinary(Me.inputAttributeValueString.Value)

            ' Any type not listed above, including values added to the enum later, is read as
            ' plain text.
            Case Else
                Return New AttributeComparisonValueString(Me.inputAttributeValueString.Value)

        End Select

    End Function

    ''' <summary>
    ''' Each branch first hides every other control and then shows its own, which keeps at most one
    ''' control visible. The LargeInteger test repeats the one in GetComparisonValueInput, and the
    ''' two must stay in step.
    ''' </summary>
    Public Sub ShowInputField(type As AttributeType, attributeName As String, directoryServiceType As DirectoryServiceType)
        Select Case type
            Case AttributeType.Boolean
                HideComparisonInputFields(Me.inputAttributeValueBoolean)
                Me.inputAttributeValueBoolean.Visible = True

            Case AttributeType.GeneralizedTime
                HideComparisonInputFields(Me.inputAttributeValueDateTime)
                ' The date/time control is shared, so its mode must be set on every show or it
                ' keeps the previous type's setting.
                Me.inputAttributeValueDateTime.IsGeneralizedTime = True
                Me.inputAttributeValueDateTime.Visible = True

            Case AttributeType.DateTime
                HideComparisonInputFields(Me.inputAttributeValueDateTime)
                Me.inputAttributeValueDateTime.IsGeneralizedTime = False
                Me.inputAttributeValueDateTime.Visible = True

            Case AttributeType.Integer
                HideComparisonInputFields(Me.inputAttributeValueInteger)
                Me.inputAttributeValueInteger.Visible = True


            Case AttributeType.Decimal
                HideComparisonInputFields(Me.inputAttributeValueDecimal)
                Me.inputAttributeValueDecimal.Visible = True

            Case AttributeType.Double
                HideComparisonInputFields(Me.inputAttributeValueDouble)
                Me.inputAttributeValueDouble.Visible = True

            Case AttributeType.LargeInteger
                Dim isLargeIntegerAsDateTimeAttribute As Boolean = False
                If directoryServiceType = DirectoryServiceType.ActiveDirectory Then
                    If ActiveDirectorySource.LARGE_INTEGER_AS_DATETIME_ATTRIBUTES.Contains(attributeName) Then
                        isLargeIntegerAsDateTimeAttribute = True
                    End If
                End If
                If isLargeIntegerAsDateTimeAttribute Then
                    HideComparisonInputFields(Me.inputAttributeValueLongAsDateTime)
                    Me.inputAttributeValueLongAsDateTime.Visible = True
                Else
                    HideComparisonInputFields(Me.inputAttributeValueLong)
                    Me.inputAttributeValueLong.Visible = True
                End If


            ' Both binary types use the string control in binary mode. Case Else below resets that
            ' flag, because the same control serves plain strings.
            Case AttributeType.OctetString, AttributeType.Binary
                HideComparisonInputFields(Me.inputAttributeValueString)
                Me.inputAttributeValueString.Visible = True
                Me.inputAttributeValueString.IsBinary = True

            Case Else
                HideComparisonInputFields(Me.inputAttributeValueString)
                Me.inputAttributeValueString.Visible = True
                Me.inputAttributeValueString.IsBinary = False

        End Select

        ' Raised again after the final control and flags are set; the event inside
        ' HideComparisonInputFields fires before the target control becomes visible.
        RaiseEvent InputValueControlChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Nothing matches none of the controls, so all of them are hidden. Afterwards SetValue does
    ''' nothing, and CheckInput falls through to the string control's check.
    ''' </summary>
    Public Sub HideAllInputFields()
        HideComparisonInputFields(Nothing)
    End Sub

    ''' <summary>
    ''' Returns early when no control is visible; otherwise it writes to the control chosen by type,
    ''' whether or not that control is the visible one. The value must be the subclass matching the
    ''' type, because CType on a mismatched reference type throws InvalidCastException.
    ''' </summary>
    Public Sub SetValue(type As AttributeType, value As AttributeComparisonValue, attributeName As String, isActiveDirectorySource As Boolean)
        Dim currentInputControl = GetCurrentAttributeValueInputControl()
        If currentInputControl Is Nothing Then Return

        Select Case type

            Case AttributeType.Boolean
                Me.inputAttributeValueBoolean.Value = CType(value, AttributeComparisonValueBoolean).Value


            Case AttributeType.GeneralizedTime
                Me.inputAttributeValueDateTime.IsGeneralizedTime = True
                Me.inputAttributeValueDateTime.Value = CType(value, AttributeComparisonValueDateTime).Value

            Case AttributeType.DateTime
                Me.inputAttributeValueDateTime.IsGeneralizedTime = False
                Me.inputAttributeValueDateTime.Value = CType(value, AttributeComparisonValueDateTime).Value

            Case AttributeType.Integer
                Me.inputAttributeValueInteger.Value = CType(value, AttributeComparisonValueInteger).Value

            Case AttributeType.Decimal
                Me.inputAttributeValueDecimal.Value = CType(value, AttributeComparisonValueDecimal).Value

            Case AttributeType.Double
                Me.inputAttributeValueDouble.Value = CType(value, AttributeComparisonValueDouble).Value

            ' For ActiveDirectory date-time attributes both the date-time control and the plain
            ' long control receive the value. For every other case only the plain long control
            ' does.
            Case AttributeType.LargeInteger
                'Spezifische Behandlung von LargeInteger für ActiveDirectory
                If isActiveDirectorySource Then
                    If ActiveDirectorySource.LARGE_INTEGER_AS_DATETIME_ATTRIBUTES.Contains(attributeName) Then
                        Me.inputAttributeValueLongAsDateTime.Value = CType(value, AttributeComparisonValueLong).Value
                    End If
                End If
                Me.inputAttributeValueLong.Value = CType(value, AttributeComparisonValueLong).Value

            ' The value is written before IsBinary is set, in the same order for both binary
            ' types. Keep that order unless the control's handling of IsBinary is known not to
            ' depend on it.
            Case AttributeType.OctetString
                Me.inputAttributeValueString.Value = CType(value, AttributeComparisonValueBinary).Value
                Me.inputAttributeValueString.IsBinary = True

            Case AttributeType.Binary
                Me.inputAttributeValueString.Value = CType(value, AttributeComparisonValueBinary).Value
                Me.inputAttributeValueString.IsBinary = True

            Case Else
                Me.inputAttributeValueString.Value = CType(value, AttributeComparisonValueString).Value
                Me.inputAttributeValueString.IsBinary = False

        End Select

    End Sub

    ''' <summary>
    ''' Validates only the first visible control, in a fixed order, and moves focus to it when the
    ''' check fails so the user can correct it. When nothing is visible, the Else branch still
    ''' checks the hidden string control.
    ''' </summary>
    Public Function CheckInput() As Boolean

        If Me.inputAttributeValueBoolean.Visible Then
            If Not Me.inputAttributeValueBoolean.CheckInput Then
                Me.inputAttributeValueBoolean.Select()
                Return False
            End If

        ElseIf Me.inputAttributeValueDateTime.Visible Then
            If Not Me.inputAttributeValueDateTime.CheckInput Then
                Me.inputAttributeValueDateTime.Select()
                Return False
            End If

        ElseIf Me.inputAttributeValueInteger.Visible Then
            If Not Me.inputAttributeValueInteger.CheckInput Then
                Me.inputAttributeValueInteger.Select()
                Return False
            End If

        ElseIf Me.inputAttributeValueDecimal.Visible Then
            If Not Me.inputAttributeValueDecimal.CheckInput Then
                Me.inputAttributeValueDecimal.Select()
                Return False
            End If

        ElseIf Me.inputAttributeValueDouble.Visible Then
            If Not Me.inputAttributeValueDouble.CheckInput Then
                Me.inputAttributeValueDouble.Select()
                Return False
            End If

        ElseIf Me.inputAttributeValueLong.Visible Then
            If Not Me.inputAttributeValueLong.CheckInput Then
                Me.inputAttributeValueLong.Select()
                Return False
            End If

        ElseIf Me.inputAttributeValueLongAsDateTime.Visible Then
            If Not Me.inputAttributeValueLongAsDateTime.CheckInput Then
                Me.inputAttributeValueLongAsDateTime.Select()
                Return False
            End If

        Else
            If Not Me.inputAttributeValueString.CheckInput Then
                Me.inputAttributeValueString.Select()
                Return False
            End If

        End If

        Return True
    End Function


    ''' <summary>
    ''' Compares controls by reference and only hides them. The excepted control keeps its current
    ''' visibility, so callers set it visible themselves afterwards.
    ''' </summary>
    Private Sub HideComparisonInputFields(exceptedInputField As Control)
        If Not exceptedInputField Is Me.inputAttributeValueBoolean Then Me.inputAttributeValueBoolean.Visible = False
        If Not exceptedInputField Is Me.inputAttributeValueDateTime Then Me.inputAttributeValueDateTime.Visible = False
        If Not exceptedInputField Is Me.inputAttributeValueInteger Then Me.inputAttributeValueInteger.Visible = False
        If Not exceptedInputField Is Me.inputAttributeValueDecimal Then Me.inputAttributeValueDecimal.Visible = False
        If Not exceptedInputField Is Me.inputAttributeValueDouble Then Me.inputAttributeValueDouble.Visible = False
        If Not exceptedInputField Is Me.inputAttributeValueLong Then Me.inputAttributeValueLong.Visible = False
        If Not exceptedInputField Is Me.inputAttributeValueLongAsDateTime Then Me.inputAttributeValueLongAsDateTime.Visible = False
        If Not exceptedInputField Is Me.inputAttributeValueString Then Me.inputAttributeValueString.Visible = False

        ' Listeners receive this before the caller shows the excepted control, so at this moment
        ' the visible set may be empty.
        RaiseEvent InputValueControlChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Uses the same order as CheckInput. Because the other methods keep at most one control
    ''' visible, this normally returns that control, or Nothing after HideAllInputFields.
    ''' </summary>
    Private Function GetCurrentAttributeValueInputControl() As Control
        If Me.inputAttributeValueBoolean.Visible Then
            Return Me.inputAttributeValueBoolean
        ElseIf Me.inputAttributeValueDateTime.Visible Then
            Return Me.inputAttributeValueDateTime
        ElseIf Me.inputAttributeValueInteger.Visible Then
            Return Me.inputAttributeValueInteger
        ElseIf Me.inputAttributeValueDecimal.Visible Then
            Return Me.inputAttributeValueDecimal
        ElseIf Me.inputAttributeValueDouble.Visible Then
            Return Me.inputAttributeValueDouble
        ElseIf Me.inputAttributeValueLong.Visible Then
            Return Me.inputAttributeValueLong
        ElseIf Me.inputAttributeValueLongAsDateTime.Visible Then
            Return Me.inputAttributeValueLongAsDateTime
        ElseIf Me.inputAttributeValueString.Visible Then
            Return Me.inputAttributeValueString
        End If
        Return Nothing
    End Function

End Class
