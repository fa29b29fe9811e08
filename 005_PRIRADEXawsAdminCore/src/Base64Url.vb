''' <summary>
''' Base64 with the URL and file name safe alphabet (RFC 4648, section 5) and without padding.
''' </summary>
Public NotInheritable Class Base64Url

  Private Sub New()
  End Sub

  Public Shared Function Encode(data As Byte()) As String
    Return Convert.ToBase64String(data).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
  End Function

  ''' <summary>
  ''' Encodes the 16 bytes of the Guid (22 characters).
  ''' </summary>
  Public Shared Function Encode(id As Guid) As String
    Return Encode(id.ToByteArray())
  End Function

  Public Shared Function Decode(value As String) As Byte()
    Dim base64 = value.Replace("-"c, "+"c).Replace("_"c, "/"c)
    Select Case base64.Length Mod 4
      Case 2 : base64 &= "=="
      Case 3 : base64 &= "="
    End Select
    Return Convert.FromBase64String(base64)
  End Function

  Public Shared Function DecodeGuid(value As String) As Guid
    Return New Guid(Decode(value))
  End Function

End Class
