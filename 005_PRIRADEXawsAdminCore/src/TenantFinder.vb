Imports System.IO

Public Class TenantFinder
	Public Shared Function Search(basePath As String) As String()
		Dim absoluteBasePath As String = Helper.MakePathAbsolute(basePath)
		If String.IsNullOrWhiteSpace(absoluteBasePath) OrElse Not Directory.Exists(absoluteBasePath) Then
			Return {}
		End If

		' Only the direct children are checked, not deeper levels. A missing base folder has
		' already returned an empty array instead of raising an error.
		Dim directories As String() = Directory.GetDirectories(absoluteBasePath)
		Dim foundTenantPaths As New List(Of String)
		For Each tenantDirectory As String In directories
			If File.Exists(Path.Combine(tenantDirectory, "Data.xml")) Then
				foundTenantPaths.Add(tenantDirectory)
			End If
		Next

		Return foundTenantPaths.ToArray
	End Function

	Public Shared Function ValidateExists(path As String) As Boolean
		Dim absolutePath As String = Helper.MakePathAbsolute(path)
		Return Not String.IsNullOrWhiteSpace(absolutePath) AndAlso File.Exists(IO.Path.Combine(absolutePath, "Data.xml"))
	End Function
End Class
