''' <summary>
''' Result(Of T) bundles a success flag, a typed payload and an optional exception, all settable
''' after construction; the non-generic Result fixes the payload to Object. Omitted arguments mean
''' success with no data or exception.
''' </summary>
Public Class Result
    Inherits Result(Of Object)

    Public Sub New(Optional success As Boolean = True, Optional data As Object = Nothing, Optional ex As Exception = Nothing)
        MyBase.New(success, data, ex)
    End Sub

End Class

Public Class Result(Of T)

    Public Property Success As Boolean
    Public Property Data As T
    Public Property Exception As Exception

    Public Sub New(Optional success As Boolean = True, Optional data As T = Nothing, Optional ex As Exception = Nothing)

        Me.Success = success
        Me.Data = data
        Me.Exception = ex

    End Sub

End Class
