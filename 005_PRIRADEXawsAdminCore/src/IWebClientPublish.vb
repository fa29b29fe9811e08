' Abstracts URL-addressed storage for publishing output: reading a file's text, checking whether
' files or directories exist, creating them from a stream, and deleting them.
Imports System.IO

Public Interface IWebClientPublish

  Function GetFileContent(ByVal url As Uri) As String

  Function FileExists(ByVal url As Uri) As Boolean

  Function DirectoryExists(ByVal url As Uri) As Boolean

  Sub DeleteFile(ByVal url As Uri)

  Sub DeleteDirectory(ByVal url As Uri)

  Sub CreateDirectory(ByVal url As Uri)

  Sub CreateFile(ByVal url As Uri, ByVal content As Stream)

End Interface
