' Lists the titles of visible top-level windows that belong to one process and are owned by a
' given window handle. GetWindowList stores the owner and process id in instance fields, clears
' the title list and runs user32 EnumWindows, whose callback checks each window against those
' fields. One instance is handed out through Instance, and its single list is cleared and refilled
' on every call. A returned list therefore changes on the next call, so callers must copy it if
' they need to keep it.
Imports System.Runtime.InteropServices
Imports System.Text

Public Class WindowDetector

    Private Shared _instance As WindowDetector
    Private _windowOwner As IntPtr
    Private _expectedProcessId As Integer
    Private ReadOnly _windowList As ArrayList = New ArrayList
    Const GW_OWNER As UInteger = 4
    Friend Delegate Function EnumThreadWindowsCallback(hWnd As IntPtr, lParam As IntPtr) As Boolean

    Public Shared ReadOnly Property Instance As WindowDetector
        Get
            If _instance Is Nothing Then
                _instance = New WindowDetector
            End If
            Return _instance
        End Get
    End Property

    Private Function EnumWindowsCallback(ByVal hwnd As IntPtr, ByVal lParam As IntPtr) As Boolean

        Dim windowTitle As StringBuilder = New StringBuilder(255)
        Try
            Dim processId As Integer
            GetWindowThreadProcessId(hwnd, processId)
            ' A window passes only if it belongs to the expected process and is visible; returning
            ' True lets EnumWindows move on to the next window.
            If (processId <> _expectedProcessId) OrElse (IsWindowVisible(hwnd) = False) Then Return True 'continue enumeration
            ' GW_OWNER (4) asks for the owner window, so passing IntPtr.Zero as the owner selects
            ' windows that have no owner.
            If _windowOwner <> GetWindow(hwnd, GW_OWNER) Then Return True

            ' Titles are read into the 255-character buffer, and windows whose titles are empty or
            ' blank are left out.
            GetWindowText(hwnd, windowTitle, 255)
            If Not String.IsNullOrWhiteSpace(windowTitle.ToString) Then
                _windowList.Add(windowTitle.ToString)
            End If
        Catch ex As Exception
            ' An exception returns False, which stops the enumeration, so the list then holds only
            ' the titles found before the failure.
            Return False
        End Try

        Return True

    End Function


    ''' <summary>
    ''' Gets the window list for the given user and process 
    ''' </summary>
    Public Function GetWindowList(ByVal owner As IntPtr, ByVal expectedProcessId As Integer) As ArrayList

        _windowList.Clear()
        _windowOwner = owner
        _expectedProcessId = expectedProcessId

        EnumWindows(AddressOf EnumWindowsCallback, IntPtr.Zero)
        Return _windowList

    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function EnumWindows(ByVal callback As EnumThreadWindowsCallback, ByVal extraData As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function GetWindowThreadProcessId(handle As IntPtr, ByRef processId As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function GetWindowText(ByVal hWnd As IntPtr, ByVal lpString As StringBuilder, ByVal cch As Integer) As Integer
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function IsWindowVisible(ByVal hWnd As System.IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Shared Function GetWindow(ByVal hWnd As IntPtr, ByVal uCmd As UInteger) As IntPtr
    End Function

End Class
