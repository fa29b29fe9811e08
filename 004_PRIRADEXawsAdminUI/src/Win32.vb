Imports System.Runtime.InteropServices

''' <summary>
''' The user32/gdi32 calls of the layered splash window (PerPixelAlphaForm).
''' </summary>
Friend Class Win32
    ''' <summary>
    ''' With ULW_ALPHA, UpdateLayeredWindow blends using the BLENDFUNCTION. AC_SRC_OVER is its only
    ''' blend operation, and AC_SRC_ALPHA marks a source bitmap with premultiplied per-pixel alpha.
    ''' </summary>
    Public Const ULW_ALPHA As Integer = &H2
    Public Const AC_SRC_OVER As Byte = &H0
    Public Const AC_SRC_ALPHA As Byte = &H1

    ''' <summary>
    ''' Sequential layout of two Int32 fields matches the native POINT; Size below matches SIZE the
    ''' same way.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure Point
        Public x As Integer
        Public y As Integer
        Public Sub New(x As Integer, y As Integer)
            Me.x = x
            Me.y = y
        End Sub
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure Size
        Public cx As Integer
        Public cy As Integer
        Public Sub New(cx As Integer, cy As Integer)
            Me.cx = cx
            Me.cy = cy
        End Sub
    End Structure

    ''' <summary>
    ''' Pack 1 keeps the four bytes contiguous, as in the native BLENDFUNCTION. With AC_SRC_ALPHA, a
    ''' SourceConstantAlpha of 255 leaves only the per-pixel alpha in effect.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)>
    Public Structure BLENDFUNCTION
        Public BlendOp As Byte
        Public BlendFlags As Byte
        Public SourceConstantAlpha As Byte
        Public AlphaFormat As Byte
    End Structure

    ''' <summary>
    ''' ByRef passes the structures as the native pointers. SetLastError lets
    ''' Marshal.GetLastWin32Error report why a False result happened.
    ''' </summary>
    <DllImport("user32.dll", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function UpdateLayeredWindow(hwnd As IntPtr, hdcDst As IntPtr, ByRef pptDst As Point, ByRef psize As Size, hdcSrc As IntPtr, ByRef pprSrc As Point, crKey As Integer, ByRef pblend As BLENDFUNCTION, dwFlags As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Each GetDC must be paired with ReleaseDC, and each CreateCompatibleDC with DeleteDC.
    ''' </summary>
    <DllImport("user32.dll", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function GetDC(hWnd As IntPtr) As IntPtr
    End Function

    <DllImport("user32.dll", ExactSpelling:=True)>
    Public Shared Function ReleaseDC(hWnd As IntPtr, hDC As IntPtr) As Integer
    End Function

    <DllImport("gdi32.dll", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function CreateCompatibleDC(hDC As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function DeleteDC(hdc As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' SelectObject returns the previously selected object, which is selected back before the
    ''' bitmap is deleted with DeleteObject.
    ''' </summary>
    <DllImport("gdi32.dll", ExactSpelling:=True)>
    Public Shared Function SelectObject(hDC As IntPtr, hObject As IntPtr) As IntPtr
    End Function

    <DllImport("gdi32.dll", ExactSpelling:=True, SetLastError:=True)>
    Public Shared Function DeleteObject(hObject As IntPtr) As Boolean
    End Function
End Class
