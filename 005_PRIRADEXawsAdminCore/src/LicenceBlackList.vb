' Checks whether a customer ID is blocked by encrypting it and looking the result up in a fixed
' set of stored encrypted values.
Imports PRIRADEX.aws.Admin.Core.Security

Friend Class LicenceBlackList

    Private Shared ReadOnly BlackList As New HashSet(Of String)()

    ''' <summary>
    ''' Runs once, before Contains is first used, so the set is already filled at lookup.
    ''' </summary>
    Shared Sub New()
        BlackList.Add("1mnNZ4ZdcL/yd5Fw/d5b2A==")
        BlackList.Add("/bQmfsUUjzhAU7n8Uu5Qcg==")
        BlackList.Add("bhYn2/HTDYEoMxAEWRYXGw==")
        BlackList.Add("jVSCoVA6ix2OnQMWNJXvpQ==")
        BlackList.Add("jdGufD4a9ZhVTVxU+QPtdg==")
        BlackList.Add("akijD09AQ/xp+qgWwFbuUQ==")
    End Sub

    Friend Shared Function Contains(customerId As String) As Boolean
        ' The lookup only matches when Encrypt returns the same text for the same ID each time.
        Dim encryptedId As String = SensitiveDataSecurity.Encrypt(customerId)
        Return BlackList.Contains(encryptedId)
    End Function

End Class
