' A combo box that lists every ComparisonType enum value, each wrapped in a private item that
' pairs a caption with the value, and exposes the selection as a ComparisonType instead of an
' object. The constructor fills the list once from the enum. The shadowing SelectedItem property
' maps between items and enum values in both directions.
Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.Core

Public Class ComparisonTypeSelector
    Inherits ComboBox

    ''' <summary>
    ''' Shadows hides the base property only through this type, so code holding the control as a
    ''' ComboBox still gets the wrapper item.
    ''' </summary>
    Public Shadows Property SelectedItem As ComparisonType
        Get
            Dim ii As ComparisonTypeItem = TryCast(MyBase.SelectedItem, ComparisonTypeItem)
            If ii IsNot Nothing Then
                Return ii.Value
            Else
                ' With nothing selected the getter reports Exact, so a value that matched no item
                ' reads back as Exact.
                Return ComparisonType.Exact
            End If
        End Get
        Set(value As ComparisonType)
            For Each ii As ComparisonTypeItem In Me.Items
                If ii.Value = value Then
                    MyBase.SelectedItem = ii
                    Return
                End If
            Next
            ' No item matched, so the selection is cleared rather than left on the previous item.
            MyBase.SelectedItem = Nothing
        End Set
    End Property

    Public Sub New()
        MyBase.New
        ' DropDownList blocks free text, so the base selection is always one of the items or
        ' Nothing.
        Me.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        Me.DisplayMember = "Caption"
        Me.ValueMember = "Value"
        For Each h As ComparisonType In [Enum].GetValues(GetType(ComparisonType))
            Me.Items.Add(New ComparisonTypeItem(h.GetCaption(), h))
        Next
    End Sub

    Private Class ComparisonTypeItem
        Private _Caption As String
        Private _Value As ComparisonType

        Public ReadOnly Property Caption() As String
            Get
                Return _Caption
            End Get
        End Property

        Public ReadOnly Property Value As ComparisonType
            Get
                Return _Value
            End Get
        End Property

        Public Sub New(caption As String, value As ComparisonType)
            _Caption = caption
            _Value = value
        End Sub
    End Class
End Class
