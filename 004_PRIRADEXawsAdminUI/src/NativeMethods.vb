Imports System.Runtime.InteropServices
Imports System.Text

Friend Class NativeMethods
    Public Const WM_ENDSESSION As UInteger = &H16
    Public Const LDAP_INVALID_CREDENTIALS As Integer = 49

    <DllImport("user32.dll", CharSet:=CharSet.[Auto], SetLastError:=False)>
    Public Shared Function SendMessage(hWnd As HandleRef, msg As UInteger, wParam As IntPtr, lParam As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.[Auto], SetLastError:=False)>
    Public Shared Function SendMessage(hWnd As HandleRef, msg As UInteger, wParam As UInteger, lParam As IntPtr) As IntPtr
    End Function

    Friend Delegate Function EnumThreadWindowsCallback(hWnd As IntPtr, lParam As IntPtr) As Boolean

    <DllImport("user32.dll", CharSet:=CharSet.[Auto], SetLastError:=True)>
    Private Shared Function EnumWindows(callback As EnumThreadWindowsCallback, extraData As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.[Auto], SetLastError:=True)>
    Private Shared Function GetWindowThreadProcessId(handle As HandleRef, <Out> ByRef processId As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.[Auto], ExactSpelling:=True)>
    Private Shared Function GetWindow(hWnd As HandleRef, uCmd As Integer) As IntPtr
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.[Auto], SetLastError:=True)>
    Private Shared Function GetWindowText(hWnd As IntPtr, lpString As StringBuilder, cch As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.[Auto], SetLastError:=True)>
    Private Shared Function GetWindowTextLength(hWnd As IntPtr) As Integer
    End Function

    <DllImport("user32.dll", SetLastError:=True)>
    Private Shared Function DestroyIcon(hIcon As IntPtr) As <MarshalAs(UnmanagedType.Bool)> Boolean
    End Function

    ''' <summary>
    ''' Returns an icon of its own made from bitmap. Icon.FromHandle does not own the handle
    ''' that GetHicon makes, so the handle is destroyed once the icon is copied (on Windows,
    ''' whose user32 made it).
    ''' </summary>
    Public Shared Function IconFromBitmap(bitmap As Bitmap) As Icon
        Dim handle As IntPtr = bitmap.GetHicon()
        Using handleIcon As Icon = Icon.FromHandle(handle)
            IconFromBitmap = DirectCast(handleIcon.Clone(), Icon)
        End Using
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(handle)
    End Function

    ' this class finds the main window of a process given the process ID.
    Public Class MainWindowFinder
        Private bestHandle As IntPtr
        Private processId As Integer

        ''' <summary>
        ''' Returns the first top-level window of processId titled exactly
        ''' "PRIRADEX.aws.Client.Main", or IntPtr.Zero if none. Search state lives in fields, so
        ''' one instance must not run two searches at once.
        ''' </summary>
        Public Function FindMainWindow(processId As Integer) As IntPtr
            ' Reset so a search that finds nothing never returns a handle from an earlier
            ' call.
            bestHandle = IntPtr.Zero
            Me.processId = processId

            Dim callback As New EnumThreadWindowsCallback(AddressOf EnumWindowsCallback)
            EnumWindows(callback, IntPtr.Zero)
            ' Native code holds only a function pointer, so without this the delegate could be
            ' collected while EnumWindows still calls it.
            GC.KeepAlive(callback)

            Return bestHandle
        End Function

        Private Function EnumWindowsCallback(handle As IntPtr, extraParameter As IntPtr) As Boolean
            Dim windowProcessId As Integer
            GetWindowThreadProcessId(New HandleRef(Me, handle), windowProcessId)
            ' The process ID is checked first, so titles are read only for windows of that
            ' process. Returning True continues enumeration.
            If windowProcessId <> processId OrElse Not NameEquals(handle, "PRIRADEX.aws.Client.Main") Then
                ' Not the window
                Return True
            End If

            bestHandle = handle
            ' Returning False stops enumeration at the first match.
            Return False
        End Function

        Private Function NameEquals(handle As IntPtr, name As String) As Boolean
            If handle = IntPtr.Zero Then
                Return False
            End If

            Dim length As Integer = GetWindowTextLength(handle)
            ' Untitled windows never match.
            If length = 0 Then
                Return False
            End If
            ' Room for the terminating null: a 23-character title needs capacity 24.
            Dim text As New StringBuilder("", length + 1)
            GetWindowText(handle, text, text.Capacity)

            ' Ordinal, case-sensitive comparison.
            Return text.ToString().Equals(name)
        End Function
    End Class
End Class
