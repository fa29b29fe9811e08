' Launches an external client executable in preview mode, raises ClientExited when it ends, and
' asks it to close by messaging its main window. StartClient must run first, because it stores the
' process that StopClient and OnExited read, and each call replaces that process.
Imports System.Diagnostics
Imports System.Runtime.InteropServices

Friend Class ClientMonitor
	Private _clientProcess As Process

	Public Event ClientExited()

	Public Sub StartClient(ByVal clientExecutablePath As String, ByVal previewFilePath As String, Optional ByVal skinPath As String = Nothing, Optional ByVal remarkLanguage As Globalization.CultureInfo = Nothing, Optional ByVal additionalParameters As String = Nothing)
		' Construct full command line
		Dim fullCommandLine As String = String.Format("""{0}"" /preview", previewFilePath)
		If (Not String.IsNullOrEmpty(skinPath)) Then
			fullCommandLine &= " /skin """ & skinPath & """"
		End If
		If (remarkLanguage IsNot Nothing) Then
			fullCommandLine &= " /remarkLanguage " & remarkLanguage.Name
		End If
		If (Not String.IsNullOrEmpty(additionalParameters)) Then
			fullCommandLine &= " " & additionalParameters
		End If

		' Start process
		_clientProcess = Process.Start(clientExecutablePath, fullCommandLine)

		' Setup event procedure
		_clientProcess.EnableRaisingEvents = True
		AddHandler _clientProcess.Exited, AddressOf OnExited
	End Sub

	Public Sub StopClient()
		' Does nothing if no client was started or it has already exited, and no message is sent
		' when the window lookup returns a zero handle.
		If (_clientProcess IsNot Nothing AndAlso Not _clientProcess.HasExited) Then
			' Wait for the client window to be displayed
			_clientProcess.WaitForInputIdle(3000)

			Dim mainWindowFinder As New NativeMethods.MainWindowFinder()
			Dim mainWindowHandle As IntPtr = mainWindowFinder.FindMainWindow(_clientProcess.Id)
			If (mainWindowHandle <> IntPtr.Zero) Then
				' Simulating press Alt+F4
				NativeMethods.SendMessage(New HandleRef(Me, mainWindowHandle), &H10UI, IntPtr.Zero, IntPtr.Zero)
			End If
		End If
	End Sub

	Private Sub OnExited(ByVal sender As Object, ByVal e As EventArgs)
		RemoveHandler _clientProcess.Exited, AddressOf OnExited

		RaiseEvent ClientExited()
	End Sub
End Class
