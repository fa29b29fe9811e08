''' <summary>
''' PerPixelAlphaForm is a borderless form whose window is created with the layered style, and
''' SetBitmap sets its whole appearance. The form's child controls are drawn into the given 32-bit
''' ARGB bitmap, which is then pushed to the screen with UpdateLayeredWindow at the form's current
''' position. Each pixel's alpha value decides how see-through the form is at that point.
''' </summary>
Public Class PerPixelAlphaForm
	Inherits Form

	Public Sub New()
		MyBase.New()
		FormBorderStyle = FormBorderStyle.None
	End Sub

	Public Sub SetBitmap(ByVal bitmap As Bitmap)
		Me.SetBitmap(bitmap, 255)
	End Sub

	Public Sub SetBitmap(ByVal bitmap As Bitmap, ByVal opacity As Byte)
		' Per-pixel blending with AC_SRC_ALPHA needs an alpha channel, so other formats are
		' rejected before any handle is taken.
		If bitmap.PixelFormat <> Drawing.Imaging.PixelFormat.Format32bppArgb Then
			Throw New ApplicationException("The bitmap must be 32ppp with alpha-channel.")
		End If
		Dim screenDc As IntPtr = Win32.GetDC(IntPtr.Zero)
		Dim memDc As IntPtr = Win32.CreateCompatibleDC(screenDc)
		Dim hBitmap As IntPtr = IntPtr.Zero
		Dim hOldBitmap As IntPtr = IntPtr.Zero

		Dim gr As Bitmap
		gr = bitmap

		' gr is the same object as bitmap, so each control is painted onto the caller's bitmap at
		' its own bounds.
		For Each ctrl As Control In Me.Controls
			ctrl.DrawToBitmap(gr, ctrl.Bounds)
		Next

		Try
			hBitmap = bitmap.GetHbitmap(Color.FromArgb(0))
			hOldBitmap = Win32.SelectObject(memDc, hBitmap)
			Dim size As Win32.Size = New Win32.Size(bitmap.Width, bitmap.Height)
			Dim pointSource As Win32.Point = New Win32.Point(0, 0)
			Dim topPos As Win32.Point = New Win32.Point(Me.Left, Me.Top)
			Dim blend As Win32.BLENDFUNCTION = New Win32.BLENDFUNCTION()
			blend.BlendOp = Win32.AC_SRC_OVER
			blend.BlendFlags = 0
			' opacity scales every pixel's alpha: 255 keeps the bitmap's own alpha, and 128
			' roughly halves it.
			blend.SourceConstantAlpha = opacity
			blend.AlphaFormat = Win32.AC_SRC_ALPHA
			Win32.UpdateLayeredWindow(Me.Handle, screenDc, topPos, size, memDc, pointSource, 0, blend, Win32.ULW_ALPHA)
		Catch ex As Exception
		Finally
			' The old bitmap goes back into the memory DC before the GDI bitmap is deleted, and
			' the DC is deleted last.
			Win32.ReleaseDC(IntPtr.Zero, screenDc)
			If hBitmap <> IntPtr.Zero Then
				Win32.SelectObject(memDc, hOldBitmap)
				Win32.DeleteObject(hBitmap)
			End If
			Win32.DeleteDC(memDc)
		End Try
	End Sub


	Protected Overrides ReadOnly Property CreateParams() As CreateParams
		Get
			' UpdateLayeredWindow only works on windows with this extended style, and the style is
			' left off in the designer.
			Const WS_EX_LAYERED As Integer = &H80000
			Dim cp As CreateParams = MyBase.CreateParams
			If Not DesignMode Then
				cp.ExStyle = cp.ExStyle Or WS_EX_LAYERED
			End If
			Return cp
		End Get
	End Property
End Class
