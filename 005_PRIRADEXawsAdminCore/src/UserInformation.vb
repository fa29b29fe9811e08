''' <summary>
''' Identifies a running process by user, machine and process id.
''' </summary>
<Serializable()>
Public Class UserInformation

    Public Property UserName As String

    Public Property MachineName As String

    Public Property ProcessId As Integer

End Class
