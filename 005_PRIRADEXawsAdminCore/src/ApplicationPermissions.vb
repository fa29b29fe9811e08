' Decides whether admin mode is allowed by finding a writable admin-mode.config file. The file is
' looked up first in the tenant path, then in the tenant path's parent (multi-tenant mode only),
' and then in the application base directory. If it exists nowhere, the code tries to create it in
' the base directory from resource text and returns whether that worked.
Imports System.IO
Imports System.Text

Public Class ApplicationPermissions
	Const AdminModePermissionFileName As String = "admin-mode.config"

	Public Shared Function HasAdminModePermission() As Boolean
		Dim adminModePermissionFilePath As String = Path.Combine(ApplicationSettings.TenantPath,
			AdminModePermissionFileName)

		' Without multi-tenant mode, a missing tenant file goes straight to the base-directory
		' lookup.
		If ApplicationSettings.MultiTenantMode AndAlso Not File.Exists(adminModePermissionFilePath) Then
			adminModePermissionFilePath = Path.GetFullPath(Path.Combine(ApplicationSettings.TenantPath,
				"..", AdminModePermissionFileName))
		End If

		If Not File.Exists(adminModePermissionFilePath) Then
			adminModePermissionFilePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
				AdminModePermissionFileName)
		End If

		If Not File.Exists(adminModePermissionFilePath) Then
			Try
				' CreateNew throws if the file appears meanwhile, so the attempt is logged as a
				' warning and returns False.
				Using fs As FileStream = File.Open(adminModePermissionFilePath, FileMode.CreateNew,
						   FileAccess.Write, FileShare.ReadWrite)
					Dim content As String = String.Format(My.Resources.AdminModeFileContent,
						Help.GenerateHelpLinkApplicationVersion())
					Dim info As Byte() = New UTF8Encoding(True).GetBytes(content)
					fs.Write(info, 0, info.Length)
					Return True
				End Using
			Catch ex As Exception
				Dim e = New Exception($"""{AdminModePermissionFileName}"" could not be created", ex)
				Logger.Instance.Log(e, "A899", LogType.Warning, LogSource.Error)
				Return False
			End Try
		Else
			' An existing file grants permission only if it can be opened for writing; any
			' exception yields False.
			Try
				Using fs As FileStream = File.Open(adminModePermissionFilePath, FileMode.Open, FileAccess.Write,
						   FileShare.ReadWrite)
					Return True
				End Using
			Catch e As Exception
				Return False
			End Try
		End If
	End Function
End Class
