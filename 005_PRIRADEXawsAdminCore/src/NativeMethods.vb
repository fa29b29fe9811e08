''' <summary>
''' Declares the kernel32 SetFileTime call, which sets a file's creation, last-access and last-write
''' times through a handle, plus a constant -1 named FileTimeUnchanged.
''' </summary>
Public Class NativeMethods
    Public Const FileTimeUnchanged As Long = -1

    <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="SetFileTime", SetLastError:=True)>
    Public Shared Function SetFileTime(ByVal hFile As IntPtr, ByRef lpCreationTime As Long, ByRef lpLastAccessTime As Long, ByRef lpLastWriteTime As Long) As Boolean
    End Function
End Class
