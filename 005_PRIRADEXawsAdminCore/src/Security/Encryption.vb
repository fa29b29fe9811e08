Imports System.IO
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Text
Imports RestSharp.Extensions

Namespace Security
	''' <summary>
	''' Wraps AES encryption and SHA hashing from System.Security.Cryptography. The string helpers
	''' turn text into UTF-8 bytes, optionally GZip them, encrypt them and encode the result as
	''' Base64, and Decrypt undoes those steps in reverse order.
	''' </summary>
	Public Class Encryption
		''' <summary>
		''' Key size in bits that is set on AES instances when encrypting and when generating keys.
		''' 256 bits equals the 32 bytes that GetKey and GenerateAesKey return.
		''' </summary>
		Private Const KeySize = 256

#Region "  Public methods  "

        ''' <summary>
        ''' Encrypt a string.
        ''' </summary>
        Friend Shared Function [Encrypt](ByVal input As String, ByVal key As Byte(), ByVal iv As Byte(), ByVal withCompression As Boolean, Optional ByVal base64Type As Base64Type = Base64Type.Standard) As String
            ' Null or empty text returns an empty string without running the cipher.
            If String.IsNullOrEmpty(input) Then
                Return String.Empty
            End If

            Dim bytes As Byte() = Encoding.UTF8.GetBytes(input) 
			If withCompression Then
				Using uncompressedStream As New MemoryStream()
					' The GZipStream is opened with leaveOpen True and disposed before reading.
					' Disposal flushes the last compressed block into the memory stream while
					' leaving that stream usable.
					Using compressedStream As New GZipStream(uncompressedStream, CompressionLevel.Optimal, True) : compressedStream.Write(bytes, 0, bytes.Length) : End Using
					' Rewinds so that ReadAsBytes reads the whole compressed buffer from its
					' start.
					uncompressedStream.Position = 0

					bytes = uncompressedStream.ReadAsBytes()
				End Using
			End If

			' Compression runs before encryption, so a matching Decrypt call must decrypt first
			' and then decompress.
			Dim encryptedBytes As Byte() = Encrypt(bytes, key, iv)
            If bytes Is Nothing OrElse bytes.Length <= 0 Then
                Return String.Empty
            ElseIf base64Type = Base64Type.Url Then
                ' Url output goes through Base64Url.Encode, whereas the string Decrypt parses its
                ' input with Convert.FromBase64String.
                Return Base64Url.Encode(encryptedBytes)
            Else
                Return Convert.ToBase64String(encryptedBytes)
            End If
        End Function

        ''' <summary>
        ''' Encrypt a byte[].
        ''' </summary>
        Friend Shared Function [Encrypt](ByVal decryptedBytes As Byte(), ByVal key As Byte(), ByVal iv As Byte()) As Byte()
            If decryptedBytes.Length <= 0 Then
                Return Nothing
            End If
            Using aes As New AesManaged()
                aes.KeySize = KeySize
                ' AesManaged defaults to CBC mode with PKCS7 padding, so the output grows to the
                ' next multiple of 16 bytes. For example, 20 bytes become 32, and exactly 16 bytes
                ' also become 32 because a full padding block is added.
                Dim encryptedBytes As Byte() = aes.CreateEncryptor(key, iv).TransformFinalBlock(decryptedBytes, 0, decryptedBytes.Length)
                ' Clear releases the key material held by this AES instance before the result is
                ' returned.
                aes.Clear()
                Return encryptedBytes
            End Using
        End Function

		Friend Shared Function GetKey(ByVal key As String, ByVal iv As Byte()) As Byte()
			' PBKDF2 through Rfc2898DeriveBytes stretches the password into 32 bytes, using the iv
			' bytes as the salt. The same password and salt always give the same key.
			Return New Rfc2898DeriveBytes(key, iv).GetBytes(32)
		End Function

		''' <summary>
		''' Decrypt a string.
		''' </summary>
		Friend Shared Function [Decrypt](ByVal input As String, ByVal key As Byte(), ByVal iv As Byte(), Optional ByVal withCompression As Boolean = False) As String
			If String.IsNullOrEmpty(input) Then
				Return String.Empty
			End If

			' Base64 decoding comes before decryption, and text that is not valid Base64 throws a
			' FormatException here.
			Dim result As Byte() = [Decrypt](Convert.FromBase64String(input), key, iv)

            If result Is Nothing OrElse result.Length <= 0 Then
                Return String.Empty
            End If

			If withCompression Then
				Using compressedStream As New MemoryStream(result)
					Using uncompressedStream As New GZipStream(compressedStream, CompressionMode.Decompress)
						' Decompression follows decryption, mirroring the compress-then-encrypt
						' order in Encrypt.
						result = uncompressedStream.ReadAsBytes()
					End Using
				End Using
			End If

			' Decodes as UTF-8, the same encoding Encrypt used to produce the bytes.
			Return New UTF8Encoding().GetString(result)
		End Function

		''' <summary>
		''' Decrypt a byte[].
		''' </summary>
		Friend Shared Function [Decrypt](ByVal encryptedBytes As Byte(), ByVal key As Byte(), ByVal iv As Byte()) As Byte()
            If encryptedBytes.Length <= 0 Then
                Return Nothing
            End If
            Using aes As New AesManaged()
                ' TransformFinalBlock strips the PKCS7 padding. A wrong key or IV usually shows up
                ' as a CryptographicException about bad padding.
                Dim decryptedBytes As Byte() = aes.CreateDecryptor(key, iv).TransformFinalBlock(encryptedBytes, 0, encryptedBytes.Length)
                aes.Clear()
                Return decryptedBytes
            End Using
        End Function


#End Region
#Region "  Utility methods for generating AES keys and SHA hashes  "

		Friend Shared Function GenerateIV() As Byte()
			' Returns a new random 16-byte IV, which is the AES block size.
			Dim aes As New AesManaged() : aes.GenerateIV() : Return aes.IV
		End Function
		''' <summary>
		''' Generates an AES key.
		''' </summary>
		Public Shared Function GenerateAesKey() As Byte()
			' Because KeySize is 256, GenerateKey yields a random 32-byte key.
			Dim aes As New AesManaged() With {.KeySize = KeySize} : aes.GenerateKey() : Return aes.Key
		End Function

        Public Shared Function GenerateAesKeyBase64Encoded() As String
            Return Convert.ToBase64String(GenerateAesKey)
        End Function

        ''' <summary>
        ''' Generates an SHA1 hash.
        ''' </summary>
        Public Shared Function CreateSha1Hash(data As String, Optional ByVal encodeInBase64Url As Boolean = False) As String
            Using shaCrypto = New SHA1CryptoServiceProvider()
                ' Hashes the UTF-16 bytes produced by Encoding.Unicode, so the result differs from
                ' a hash of the same text encoded as UTF-8.
                Dim sourceBytes As Byte() = Encoding.Unicode.GetBytes(data)
                Dim hashBytes As Byte() = shaCrypto.ComputeHash(sourceBytes)
                If encodeInBase64Url Then Return Base64Url.Encode(hashBytes)
                Return Convert.ToBase64String(hashBytes)
            End Using
        End Function
		''' <summary>
		''' Generates an SHA256 hash.
		''' </summary>
		Friend Shared Function CreateSha256Hash(data As String) As String
			' Uses the same UTF-16 encoding as the SHA1 helper and returns standard Base64.
			Return CreateSha256Hash(System.Text.Encoding.Unicode.GetBytes(data), False)
		End Function
		Friend Shared Function CreateSha256Hash(data As Byte(), useBase64UrlEncoding As Boolean) As String
			Using shaCrypto = New SHA256CryptoServiceProvider()
				Dim hashResult = shaCrypto.ComputeHash(data)
				If Not useBase64UrlEncoding Then
					Return Convert.ToBase64String(hashResult)
				Else
					Return Base64Url.Encode(hashResult)
				End If
			End Using
		End Function
		''' <summary>
		''' Generates an SHA512 hash. 
		''' </summary>
		Friend Shared Function CreateSha512Hash(data As String) As String
			Dim sourceBytes As Byte() = Encoding.Unicode.GetBytes(data)
			' SHA-512 gives 64 bytes, which Base64 encodes as 88 characters.
			Using shaCrypto = New SHA512CryptoServiceProvider() : Return Convert.ToBase64String(shaCrypto.ComputeHash(sourceBytes)) : End Using
		End Function

#End Region
	End Class

	''' <summary>
	''' Holds one fixed key and IV and hands them to Encryption on every call, so equal inputs
	''' always give equal cipher text.
	''' </summary>
	Public Class SensitiveDataSecurity
		' Placeholder key material: 32-byte key, 16-byte IV.
		Shared ReadOnly KEY As Byte() = New Byte(31) {}
		Shared ReadOnly IV As Byte() = New Byte(15) {}

		Friend Shared Function [Encrypt](ByVal data As String, Optional withCompression As Boolean = False, Optional base64Type As Base64Type = Base64Type.Standard) As String
			Return Encryption.Encrypt(data, KEY, IV, withCompression, base64Type)
		End Function
		Friend Shared Function [Encrypt](ByVal data As Byte()) As Byte()
			Return Encryption.Encrypt(data, KEY, IV)
		End Function
		Friend Shared Function [Decrypt](ByVal data As String) As String
			' Always passes withCompression False, so it only reverses output that was encrypted
			' without compression and encoded as standard Base64.
			Return Encryption.Decrypt(data, KEY, IV, False)
		End Function
		Friend Shared Function [Decrypt](ByVal data As Byte()) As Byte()
			Return Encryption.Decrypt(data, KEY, IV)
		End Function
	End Class
End Namespace
