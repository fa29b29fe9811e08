' Names SHA-2 hash choices by fixed integer codes 3 to 5.
Namespace Cryptography

    Public Enum HashAlgorithm As Integer
        SHA256 = 3
        SHA384 = 4
        SHA512 = 5
    End Enum

End Namespace
