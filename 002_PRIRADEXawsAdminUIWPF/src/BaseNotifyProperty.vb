Imports System.ComponentModel
Imports System.Runtime.CompilerServices

''' <summary>
''' Base of the view models: applies a change and raises PropertyChanged, only when the condition holds.
''' </summary>
Public MustInherit Class BaseNotifyProperty
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub NotifyIf(condition As Boolean, change As Action, <CallerMemberName> Optional propertyName As String = Nothing)
        If Not condition Then Return
        change?.Invoke()
        OnPropertyChanged(propertyName)
    End Sub

    Protected Sub OnPropertyChanged(<CallerMemberName> Optional propertyName As String = Nothing)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
