' Wraps Win32 calls for the custom controls. The DllImport declarations stay private, and the
' public helpers either add a version check or drop the native return value.
Imports PRIRADEX.Utils.UI.Forms
Imports System.Runtime.InteropServices

Namespace Global.PRIRADEX.Utils.UI
Friend Class NativeMethods
    Public Const WM_CREATE As Integer = &H1

#Region "Methods"
#Region "Private Methods"
    <DllImport("uxtheme", CharSet:=CharSet.Auto)> _
    Private Shared Function SetWindowTheme(hWnd As IntPtr, pszSubAppName As [String], pszSubIdList As [String]) As Integer
    End Function

    <DllImport("user32", CharSet:=CharSet.Auto)> _
    Private Shared Function SendMessage(hWnd As HandleRef, msg As UInteger, wParam As IntPtr, lParam As [String]) As IntPtr
    End Function

    <DllImport("user32", CharSet:=CharSet.Auto)> _
    Private Shared Function SendMessage(hWnd As HandleRef, msg As Integer, wParam As Integer, lParam As Integer) As IntPtr
    End Function
#End Region

#Region "Public Methods"
    Public Shared Sub SetWindowTheme(handle As IntPtr)
        ' When RenderedByVistaOrHigher is false, the "explorer" theme is skipped entirely and the
        ' control keeps its default look.
        If Forms.Application.RenderedByVistaOrHigher() Then
            SetWindowTheme(handle, "explorer", Nothing)
        End If
    End Sub

    Public Shared Function SendMessageWString(hWnd As HandleRef, msg As UInteger, lParam As String) As IntPtr
        ' The native return value is discarded, and both helpers always return IntPtr.Zero, so
        ' callers cannot read a result from them.
        SendMessage(hWnd, msg, IntPtr.Zero, lParam)
        Return IntPtr.Zero
    End Function

    Public Shared Function SendMessageWInteger(hWnd As HandleRef, msg As Integer, wParam As Integer, lParam As Integer) As IntPtr
        SendMessage(hWnd, msg, wParam, lParam)
        Return IntPtr.Zero
    End Function
#End Region
#End Region
End Class
End Namespace
