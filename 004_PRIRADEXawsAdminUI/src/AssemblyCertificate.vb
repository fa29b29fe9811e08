''' <summary>
''' Reads the Authenticode signing certificate of the running assembly's file and compares its hash
''' with a fixed 20-byte value; any exception, such as an unsigned file, yields False.
''' </summary>
Friend Class AssemblyCertificate
    Public Shared Function IsValidAssemblyCertificate() As Boolean
        Try
            Return (New Byte() {70, 99, 211, 87, 215, 70, 170, 46, 93, 198, 201, 247, 86, 66, 137, 175, 105, 65, 54, 198}).SequenceEqual(System.Security.Cryptography.X509Certificates.X509Certificate.CreateFromSignedFile(System.Reflection.Assembly.GetExecutingAssembly().Location).GetCertHash())
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
