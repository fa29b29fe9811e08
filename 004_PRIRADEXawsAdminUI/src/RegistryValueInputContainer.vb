Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Container to distribute all input components. The container will manage to show only the active componentes selected by the user for selection
''' through the GUI and return the selected validated configuration 
''' </summary>
Public Class RegistryValueInputContainer
    Inherits UserControl

    ''' <summary>
    ''' When DesignMode is already True at this point, the gray background makes the otherwise
    ''' borderless control visible on the design surface.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If (Me.DesignMode) Then
            Me.BackColor = Color.Gainsboro
        End If
    End Sub


    ''' <summary>
    ''' Changes the height of the proposedSize parameter to fit all it's children controls.
    ''' </summary>
    Public Overrides Function GetPreferredSize(proposedSize As Size) As Size

        ' Only visible rows take space in the table, so the height follows whichever single input
        ' field is shown. For example, one 22 px field gives 22, and no visible field gives 0.
        Dim tlpContentSize As Size = tlpContent.GetPreferredSize(proposedSize)

        ' The width is always taken from proposedSize, so the parent decides the width while the
        ' content decides the height.
        Dim preferredSize As New Size(proposedSize.Width, tlpContentSize.Height)

        Return preferredSize

    End Function


#Region "ValueInput logic"

    ''' <summary>
    ''' Raised on every ShowInputField and HideAllInputFields call, even when visibility does not
    ''' change, so the parent can redo its layout.
    ''' </summary>
    Public Event InputValueControlChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Creates a RegistryComparisonValue according to the state of objects.
    ''' </summary>
    Public Function GetComparisonValueInput(ByVal valueName As String, ByVal valueType As RegistryValueType, ByVal valueComparisonType As RegistryValueComparisonType) As RegistryComparisonValue

        ' With Any, the field content is ignored. For DWord and QWord, the If expression has
        ' the numeric type, so Nothing arrives as 0, not as a null reference.
        Select Case valueType
            Case RegistryValueType.Binary
                Return New RegistryComparisonValueBinary(valueName, If(valueComparisonType = RegistryValueComparisonType.Any, Nothing, inputRegistryValueString.Value), valueType, valueComparisonType)
            Case RegistryValueType.DWord
                Return New RegistryComparisonValueInteger(valueName, If(valueComparisonType = RegistryValueComparisonType.Any, Nothing, inputRegistryValueUInteger.Value), valueType, valueComparisonType)
            Case RegistryValueType.QWord
                Return New RegistryComparisonValueLong(valueName, If(valueComparisonType = RegistryValueComparisonType.Any, Nothing, inputRegistryValueULong.Value), valueType, valueComparisonType)
            Case RegistryValueType.String, RegistryValueType.ExpandableString
                Return New RegistryComparisonValueString(valueName, If(valueComparisonType = RegistryValueComparisonType.Any, Nothing, inputRegistryValueString.Value), valueType, valueComparisonType)
            Case RegistryValueType.MultiString
                ' Environment.NewLine is CRLF on Windows, and StringSplitOptions.None keeps empty
                ' lines. For example, "a", CRLF, CRLF, "b" gives three entries: "a", "", "b". An
                ' empty field gives one empty entry.
                Return New RegistryComparisonValueMultiLineString(valueName, If(valueComparisonType = RegistryValueComparisonType.Any, Nothing, inputRegistryValueString.Value.Split({Environment.NewLine}, StringSplitOptions.None)), valueType, valueComparisonType)
            Case Else
                ' Unknown types are built as binary from the string field, which matches the cast
                ' in SetValue.
                Return New RegistryComparisonValueBinary(valueName, If(valueComparisonType = RegistryValueComparisonType.Any, Nothing, inputRegistryValueString.Value), valueType, valueComparisonType)
        End Select


    End Function


    ''' <summary>
    ''' Shows the right input option for the given <see cref="RegistryValueType"/>
    ''' </summary>
    Public Sub ShowInputField(ByVal type As RegistryValueType)

        ' Binary, String, ExpandableString and MultiString share one string field. IsBinary and
        ' IsMultiline keep their last values, so every branch sets both.
        Select Case type

            Case RegistryValueType.Binary
                'Show string input field
                HideComparisonInputFields(inputRegistryValueString)
                ' HideComparisonInputFields raises InputValueControlChanged before this line runs,
                ' so handlers still see the chosen field in its previous visibility.
                inputRegistryValueString.Visible = True
                inputRegistryValueString.IsBinary = True
                inputRegistryValueString.IsMultiline = True
            Case RegistryValueType.DWord
                'Show UInteger input field
                HideComparisonInputFields(inputRegistryValueUInteger)
                inputRegistryValueUInteger.Visible = True
            Case RegistryValueType.QWord
                'Show ULong input field
                HideComparisonInputFields(inputRegistryValueULong)
                inputRegistryValueULong.Visible = True
            Case RegistryValueType.String, RegistryValueType.ExpandableString
                'Show single line string input field
                HideComparisonInputFields(inputRegistryValueString)
                inputRegistryValueString.Visible = True
                inputRegistryValueString.IsBinary = False
                inputRegistryValueString.IsMultiline = False
            Case RegistryValueType.MultiString
                'Show multiline string input field
                HideComparisonInputFields(inputRegistryValueString)
                inputRegistryValueString.Visible = True
                inputRegistryValueString.IsBinary = False
                inputRegistryValueString.IsMultiline = True
            Case Else
                'For future implementations of new types present only a string as dummy value.
                HideComparisonInputFields(inputRegistryValueString)
                inputRegistryValueString.Visible = True
                inputRegistryValueString.IsBinary = False
                inputRegistryValueString.IsMultiline = False

        End Select


    End Sub

    ''' <summary>
    ''' Hides all input fields.
    ''' </summary>
    Public Sub HideAllInputFields()

        ' Nothing matches no field, so all three fields are hidden and the change event is still
        ' raised.
        HideComparisonInputFields(Nothing)

    End Sub


    ''' <summary>
    ''' Sets the values present in RegistryComparisonValue stored.
    ''' </summary>
    Public Sub SetValue(ByVal type As RegistryValueType, ByVal value As RegistryComparisonValue)

        ' The value must be the subclass that matches type, otherwise CType throws
        ' InvalidCastException. A null value fails on ToString or Value. This sub does not change
        ' visibility, so ShowInputField decides which field is seen.
        Select Case type
            Case RegistryValueType.Binary
                'Set string value
                inputRegistryValueString.Value = CType(value, RegistryComparisonValueBinary).ToString
                inputRegistryValueString.IsBinary = True
                inputRegistryValueString.IsMultiline = True

            Case RegistryValueType.DWord
                inputRegistryValueUInteger.Value = CType(value, RegistryComparisonValueInteger).Value
                'Set numeric value.

            Case RegistryValueType.QWord
                'Set numeric value
                inputRegistryValueULong.Value = CType(value, RegistryComparisonValueLong).Value


            Case RegistryValueType.String, RegistryValueType.ExpandableString
                'Set string value
                inputRegistryValueString.Value = CType(value, RegistryComparisonValueString).ToString
                inputRegistryValueString.IsBinary = False
                inputRegistryValueString.IsMultiline = False

            Case RegistryValueType.MultiString
                'Set string value
                inputRegistryValueString.Value = CType(value, RegistryComparisonValueMultiLineString).ToString
                inputRegistryValueString.IsBinary = False
                inputRegistryValueString.IsMultiline = True

            Case Else
                'For future implementations of new types assume that present string value
                inputRegistryValueString.Value = CType(value, RegistryComparisonValueBinary).ToString
                inputRegistryValueString.IsBinary = True
                inputRegistryValueString.IsMultiline = True

        End Select
    End Sub


    ''' <summary>
    ''' Validate user inputs.
    ''' </summary>
    Public Function CheckInput() As Boolean

        ' Only one field is checked, in this order: UInteger, then ULong, then string. With all
        ' fields hidden, the string field is the one checked.
        If (inputRegistryValueUInteger.Visible) Then
            'Check unsigned integer value
            If inputRegistryValueUInteger.CheckInput() = False Then
                inputRegistryValueUInteger.Select()
                Return False
            End If
        ElseIf inputRegistryValueULong.Visible Then
            'Check long unsigned integer value
            If inputRegistryValueULong.CheckInput() = False Then
                inputRegistryValueULong.Select()
                Return False
            End If
        Else
            If inputRegistryValueString.CheckInput() = False Then
                'Check string value
                inputRegistryValueString.Select()
                Return False
            End If
        End If

        Return True

    End Function


    ''' <summary>
    ''' Hides every field except the given one but never makes that one visible, so the caller must
    ''' do that.
    ''' </summary>
    Private Sub HideComparisonInputFields(ByVal exceptedInputField As Control)

        If exceptedInputField IsNot inputRegistryValueString Then
            inputRegistryValueString.Visible = False
        End If

        If exceptedInputField IsNot inputRegistryValueUInteger Then
            inputRegistryValueUInteger.Visible = False
        End If

        If exceptedInputField IsNot inputRegistryValueULong Then
            inputRegistryValueULong.Visible = False
        End If

        RaiseEvent InputValueControlChanged(Me, EventArgs.Empty)

    End Sub


#End Region

End Class
