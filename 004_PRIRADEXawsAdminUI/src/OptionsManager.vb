''' <summary>
''' OptionParam wraps a one-argument callback that RaiseAction calls with a typed value.
''' OptionsManager keeps options keyed by integer.
''' </summary>
Public Class OptionParam(Of T)

    Public Delegate Sub ParamAction(param As T)

    Dim _delegate As ParamAction

    Public Sub New(x As ParamAction)
        Me._delegate = x
    End Sub

    Public Sub RaiseAction(value As T)
        Me._delegate.Invoke(value)
    End Sub

End Class

Public Class OptionsManager

    Private _optionList As New Dictionary(Of Integer, OptionBase)

    Public Sub RegisterOption(key As Integer, [option] As OptionBase)
        ' Overwrites the ID before Add, so a duplicate key changes the ID even though Add then
        ' throws ArgumentException.
        [option].ID = key
        _optionList.Add(key, [option])
    End Sub

    Public Function GetOptions() As Dictionary(Of Integer, OptionBase)
        Return _optionList
    End Function

End Class
