' Loads assemblies that are embedded, gzip-compressed, as manifest resources of the executing
' assembly. Initialize must run before the runtime first fails to find a reference, because the
' handler it registers on AssemblyResolve does the work. The handler maps the requested name to a
' resource name, decompresses that resource in memory and loads the bytes, returning Nothing on
' any failure.
Namespace Startup
Public Class ModuleInitializer
    Public Shared Sub Initialize()
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, New ResolveEventHandler(AddressOf AssemblyResolveHandler)
    End Sub

    Private Shared Function AssemblyResolveHandler(sender As Object, args As ResolveEventArgs) As Reflection.Assembly
        Dim assemblyName = New Reflection.AssemblyName(args.Name)

        'Check for Satellite-Assemblies

        Dim resourceName As String
        ' Only an assembly without a culture is a main assembly; every satellite (neutral "de" or
        ' specific "de-DE") is looked up under its language.
        If (assemblyName.CultureInfo Is Nothing OrElse String.IsNullOrEmpty(assemblyName.CultureInfo.Name)) Then
            resourceName = String.Format("{0}.dll", assemblyName.Name)
        Else
            ' Example: "Foo.resources" with culture de-DE is looked up as "Foo.resources.de.dll".
            resourceName = String.Format("{0}.{1}.dll", assemblyName.Name, assemblyName.CultureInfo.TwoLetterISOLanguageName)
        End If

        Try
            ' If no resource has that name, GetManifestResourceStream returns Nothing and the
            ' GZipStream constructor throws, which the empty Catch absorbs.
            Using assemblyResource = Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(resourceName), memoryStream = New IO.MemoryStream()
                Using gzipStream = New IO.Compression.GZipStream(assemblyResource, IO.Compression.CompressionMode.Decompress)
                    gzipStream.CopyTo(memoryStream)
                End Using
                Return Reflection.Assembly.Load(memoryStream.ToArray())
            End Using
        Catch ex As Exception
        End Try

        Return Nothing
    End Function
End Class
End Namespace
