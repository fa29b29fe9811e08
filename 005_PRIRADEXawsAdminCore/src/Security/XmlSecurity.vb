Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports PRIRADEX.aws.Admin.Core.Exceptions

Namespace Security

  ''' <summary>
  ''' Encryption and signature of the published XML files.
  ''' Encrypted files carry the encrypted content of the root element as its text, with the root
  ''' attributes encryption (obfuscated, group or key), compressed, iv, and for the key mode the
  ''' wrapped AES key (key) and, when it is wrapped by a certificate pair, the pair's id
  ''' (certificate). The signature follows the root element as a comment
  ''' &lt;!--signature:[algorithm]:[Base64]--&gt; over the exact text before it: sha512 (a hash of
  ''' the text) or rsa-sha512 (signed with the admin certificate of the pair named in certificate).
  ''' </summary>
  Public NotInheritable Class XmlSecurity

    Private Const SIGNATURE_PREFIX As String = "<!--signature:"
    Private Const SIGNATURE_SUFFIX As String = "-->"
    Private Const ALGORITHM_HASH As String = "sha512"
    Private Const ALGORITHM_RSA As String = "rsa-sha512"

    Private Const MODE_OBFUSCATED As String = "obfuscated"
    Private Const MODE_GROUP As String = "group"
    Private Const MODE_KEY As String = "key"

    Private Sub New()
    End Sub

#Region " Encryption "

    ''' <summary>
    ''' Encrypts the content of the root element with a key derived from the text key: Nothing
    ''' obfuscates with a built-in derivation, otherwise the text (the remark group's ID) is the
    ''' password. Returns the IV, which GenerateSignedXmlString writes into the file.
    ''' </summary>
    Public Shared Function EncryptXml(doc As XDocument, key As String, Optional withCompression As Boolean = False) As Byte()
      Dim iv = Encryption.GenerateIV()
      EncryptContent(doc, Encryption.GetKey(If(key, String.Empty), iv), iv, If(key Is Nothing, MODE_OBFUSCATED, MODE_GROUP), withCompression)
      Return iv
    End Function

    ''' <summary>
    ''' Encrypts the content of the root element with the given AES key. The caller stores the
    ''' key wrapped (attribute key), by a certificate pair or a shared key. Returns the IV.
    ''' </summary>
    Public Shared Function EncryptXml(doc As XDocument, key As Byte(), Optional withCompression As Boolean = False) As Byte()
      Dim iv = Encryption.GenerateIV()
      EncryptContent(doc, key, iv, MODE_KEY, withCompression)
      Return iv
    End Function

    Private Shared Sub EncryptContent(doc As XDocument, key As Byte(), iv As Byte(), mode As String, withCompression As Boolean)
      Try
        Dim root = doc.Root
        Dim content = String.Concat(root.Nodes().Select(Function(n) n.ToString(SaveOptions.DisableFormatting)))
        Dim encrypted = Encryption.Encrypt(content, key, iv, withCompression)
        root.RemoveNodes()
        root.SetAttributeValue("encryption", mode)
        root.SetAttributeValue("compressed", If(withCompression, "true", Nothing))
        root.Add(New XText(encrypted))
      Catch ex As Exception
        Throw New SecurityException(SecurityException.ExMsg.EncryptXmlFailed, "5A1E", ex)
      End Try
    End Sub

    ''' <summary>
    ''' Decrypts the document in place when it is encrypted and returns the encryption option it
    ''' had. Certificate pairs come from the remark group; a shared key is given as customKey.
    ''' </summary>
    Public Shared Function DecryptXmlIfNecessary(doc As XDocument, remarkGroup As RemarkGroupBase, customKey As SecureString) As EncryptionOption
      Dim root = doc.Root
      Dim mode = root.@encryption
      If mode Is Nothing Then Return EncryptionOption.None

      Dim result As EncryptionOption
      Try
        Dim iv = Convert.FromBase64String(root.@iv)
        Dim key As Byte()
        Select Case mode
          Case MODE_OBFUSCATED
            key = Encryption.GetKey(String.Empty, iv)
            result = EncryptionOption.Obfuscate
          Case MODE_GROUP
            key = Encryption.GetKey(remarkGroup.ID.ToString, iv)
            result = EncryptionOption.Obfuscate
          Case MODE_KEY
            Dim wrappedKey = Convert.FromBase64String(root.@key)
            If root.@certificate IsNot Nothing Then
              key = GetCertificatePair(remarkGroup, root.@certificate).ClientCertificate.RSADecrypt(wrappedKey)
              result = EncryptionOption.Encrypt
            Else
              If customKey Is Nothing OrElse String.IsNullOrEmpty(customKey.Value) Then Throw New SecurityException(SecurityException.ExMsg.MissingCertificate, "9D4C")
              key = Encryption.Decrypt(wrappedKey, Convert.FromBase64String(customKey.Value), iv)
              result = EncryptionOption.EncryptWithSharedKey
            End If
          Case Else
            Throw New SecurityException(SecurityException.ExMsg.UnexpectedData, "2C07")
        End Select

        Dim content = Encryption.Decrypt(root.Value, key, iv, root.@compressed = "true")
        root.RemoveNodes()
        root.Add(XElement.Parse("<content>" & content & "</content>", LoadOptions.PreserveWhitespace).Nodes())
        For Each attributeName In {"encryption", "compressed", "iv", "key", "certificate"}
          root.SetAttributeValue(attributeName, Nothing)
        Next
      Catch ex As SecurityException
        Throw
      Catch ex As Exception
        Throw New SecurityException(SecurityException.ExMsg.DecryptXmlFailed, "E3B0", ex)
      End Try
      Return result
    End Function

#End Region

#Region " Signature "

    ''' <summary>
    ''' Writes the IV of the encryption (if any) into the root and returns the document text
    ''' followed by its signature: signed with the admin certificate of the given pair, else a
    ''' SHA-512 hash of the text.
    ''' </summary>
    Public Shared Function GenerateSignedXmlString(doc As XDocument, iv As Byte(), Optional certificatePair As CertificatePair = Nothing) As String
      Try
        If iv IsNot Nothing Then doc.Root.SetAttributeValue("iv", Convert.ToBase64String(iv))
        ' A signature of an earlier save is not part of the signed text.
        doc.Nodes().OfType(Of XComment)().Where(Function(c) c.Value.StartsWith("signature:")).Remove()

        Dim text = doc.ToString(SaveOptions.DisableFormatting)
        Dim data = Encoding.UTF8.GetBytes(text)
        Dim algorithm As String
        Dim signature As Byte()
        If certificatePair IsNot Nothing Then
          algorithm = ALGORITHM_RSA
          Using rsa = certificatePair.AdminCertificate.GetRSAPrivateKey()
            signature = rsa.SignData(data, HashAlgorithmName.SHA512, RSASignaturePadding.Pkcs1)
          End Using
        Else
          algorithm = ALGORITHM_HASH
          Using sha = SHA512.Create()
            signature = sha.ComputeHash(data)
          End Using
        End If
        Return text & SIGNATURE_PREFIX & algorithm & ":" & Convert.ToBase64String(signature) & SIGNATURE_SUFFIX
      Catch ex As Exception
        Throw New SecurityException(SecurityException.ExMsg.SignXmlFailed, "7F21", ex)
      End Try
    End Function

    ''' <summary>
    ''' Checks the signature of a file's text as GenerateSignedXmlString wrote it; throws a
    ''' SecurityException when it is missing or does not match.
    ''' </summary>
    Public Shared Sub VerifyXml(xml As String, remarkGroup As RemarkGroupBase)
      Dim trimmed = xml.TrimEnd()
      Dim start = trimmed.LastIndexOf(SIGNATURE_PREFIX, StringComparison.Ordinal)
      If start < 0 OrElse Not trimmed.EndsWith(SIGNATURE_SUFFIX, StringComparison.Ordinal) Then
        Throw New SecurityException(SecurityException.ExMsg.InvalidSignature, "B6D2")
      End If

      Dim text = trimmed.Substring(0, start)
      Dim parts = trimmed.Substring(start + SIGNATURE_PREFIX.Length, trimmed.Length - start - SIGNATURE_PREFIX.Length - SIGNATURE_SUFFIX.Length).Split(":"c)
      Dim valid As Boolean
      Try
        Dim signature = Convert.FromBase64String(parts.Last())
        Dim data = Encoding.UTF8.GetBytes(text)
        Select Case parts(0)
          Case ALGORITHM_HASH
            Using sha = SHA512.Create()
              valid = sha.ComputeHash(data).SequenceEqual(signature)
            End Using
          Case ALGORITHM_RSA
            Dim certificateId = XDocument.Parse(text).Root.@certificate
            Using rsa = GetCertificatePair(remarkGroup, certificateId).AdminCertificate.GetRSAPublicKey()
              valid = rsa.VerifyData(data, signature, HashAlgorithmName.SHA512, RSASignaturePadding.Pkcs1)
            End Using
          Case Else
            Throw New SecurityException(SecurityException.ExMsg.UnexpectedSignatureAlgorithm, "0E9A")
        End Select
      Catch ex As SecurityException
        Throw
      Catch ex As Exception
        Throw New SecurityException(SecurityException.ExMsg.VerifyXmlFailed, "61C3", ex)
      End Try
      If Not valid Then Throw New SecurityException(SecurityException.ExMsg.InvalidSignature, "D84F")
    End Sub

#End Region

    Private Shared Function GetCertificatePair(remarkGroup As RemarkGroupBase, certificateId As String) As CertificatePair
      Dim group = TryCast(remarkGroup, RemarkGroup)
      Dim id As Guid
      If group Is Nothing OrElse certificateId Is Nothing OrElse Not Guid.TryParse(certificateId, id) OrElse Not group.CertificatePairs.ContainsKey(id) Then
        Throw New SecurityException(SecurityException.ExMsg.MissingCertificate, "A2E6")
      End If
      Return group.CertificatePairs(id)
    End Function

  End Class

End Namespace
