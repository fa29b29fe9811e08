' Holds two fixed sets of SHA-512 hash strings and reports whether a given customer id or licence
' signature is blocked. Each check hashes its input with Encryption.CreateSha512Hash and tests for
' membership, so plain values are never stored here. A new entry must be the output of that same
' hash function, in exactly the text format it produces. A HashSet(Of String) built without a
' comparer uses ordinal, case-sensitive equality, so only an identical hash string matches.
Imports PRIRADEX.aws.Admin.Core.Security

''' <summary>
''' Blocklist for several {customerId, signature} pairs.
''' </summary>
Friend Class LicenceBlocklist
    ' Only the hash of the id and signature are saved here, since they are considered sensitive data.

    Private Shared ReadOnly CustomerIdBlocklist As New HashSet(Of String) From {
        "gwNuudLW6JRsdJZA46+ZF0RiWch+G93Tlr4GHZCcY4Fx5G9wtqmMnU+V0W3dkR7Le6r4a7z8vhrW0Vr2xSeJsA==",
        "exdxeNuSXvm9L394Ha2PHbtMrdkoQzYa/+3s64kBfY60x5xBV+BsgXdoiogNtJG8hVxvRP+jygiKdLJTESRa5w==",
        "MjIXq3NUjrgOd4KjWR1aZvuUMPnllO4L1XZ74r2lO9t0xksUuDcSsyB320yVHii3Omy/nJTnFeu9mdarEErVFQ==",
        "Eisk6/PS0rd3M/64ug+h4Vw4qDbGftJFdl8dNwcXiluv9sXzGYMphdcAzXBtcDH1s+23aZwacWrkNdfia4KMXg==",
        "8aybl77GtiYwH097iwxwt8lrdEIVoqMGlQ68wGf0VjNz/Pf3xxLq4JmZgRSIrRcuZ6C16+Pf5L5MpjtVhPFtUA==",
        "aT061RJe7PKQolD986gOtNZX43wcCGq1Kjgm9fKFskzqydkTtn9gxGhGuRAH43ZGGrwk9iEhbpusrAhQswBO8w==",
        "3DHT0jWAZr2VK9P2BxrWi9VPoKYUJ5+AJmsjn5ov/62inDuimu5bN2AlhE6Fj1gy5YTfTYXKHttx8xFGmkr7WQ==",
        "cV5s58YBFwgYmyHdHiFBDA+wyDsMNubo2lSOPjra0e+Nv8xr9FzrKB9QeVYYaa/OyqN+VkiNOHwmNsO9E+4OuA==",
        "z9FJ9g9SwMEnWzQUDQvX0QlJvORGLllwMM3rwaCaRRo0UxvuJeZbkfh/4HguLOq57DrGspJSnppGx48nbNSYTw==",
        "CWOX/w6iVvVe+UkORExg0m/0CnYwOX7zqDhFy/AiLDuZX6zGATulwUvvmepMsDNOwETEf66BN2SpytjgaGzqtQ==",
        "Vk/MORUHhN9I+/ro/hhZicFvbr28Vbn0AKIXaj5PZ6GvhGck42dD3b0IPkzRO3tHOkZuQAG5WtUZXCfu2OZlQQ==",
        "rdZ/5nV3VKWa734vMZOOuWcsnIv5Cq52bpqE1n+hxFg0KQaKJPK05d1ljzRYclTDTvrSyJFaoHcaIv3n3sAO5w==",
        "A6yCetE1zvxX1ggHS3nMaCSGRfxDfEenV1CbrR1zlke752SLHXI32K4riDhtaGv9vQWfHxbq5Et+q3SYlvBwSQ==",
        "4NdH/op0GssNCnIKPt68RIBLILeyEW3Qx9bdRMXNjm5j42qmA1YDqAUd1LXZ6evYwRepHDjLYk9jKmrW8OlYdg==",
        "wAjGRAGVY7yihJZRjEYrOqyQAje3kSJ8FrwNxFTbxCyW+DCgSsqYmzcMd6CzrhIT3KUza0jZ8suGc1D3ExoByg==",
        "3+FgHPcjVA2XaDVC/bVt1G6oFCdTRYFOAvfItZ9o8BVZpOCMr1LHpDHWFqQep0YzBkfZcZYum9ghNmFURkbKsA==",
        "5XdQ2RBGIpFzUe/mn5GIi7/NGDvUmOY9xY62JcVusVkV85dNdze5Ag3V6h3x91LLHiGRmJx/MOSxh7Bzv0O0Xw==",
        "s2cGStHoUUSI/vvnmMIMukGlQ/T63YD2WICnlckT2Ffb13Ox3mbYiWkA81zpUEbHte9JYVfulsJ1fJaDdbuDcg==",
        "yhjv4TRuh5Wt7H5tA+8lXmkQLV24aKKB8N6bcmaaULl5Yu6szWU7lmB1OvExqLt7m1SQtlclkKpdvrmek3xh7Q==",
        "zV4XZ2wL0DfAjTcaCVyjMfkHmSpyzTSxy/H+q+gjHa3oWqOZZeAS0VFzbnRQxeWCl9iqhs/PJ6zgUhDhtWVMLA==",
        "dOnyFRtm0SGFfe4cqbnOq90yly6Vjuv9U1Yt7XYl/0ZnXX+OSnJBdeK+EmR+jp4Av7NIm+xIYcel1lO4mehr0A==",
        "hNklsbOnjgy2jnMEBHuBKLU4WiwqV5JUqq0h/gXOgdbBDGK5F8ikZk1KjC3V4K15V3SNyW87N0XKQjkScPuLiw==",
        "vCCq8JFmcVF+4X6GTwKdRWGfiu+L7+R9ynGqV/WKVoL/JBVe/bwwi4GKixGleVZ2cUf/xNjjYzbeNouMOB1efg==",
        "SNXSJMJmUp82q+ptBICM2MiM4eRCFQTD3uw15znbPJoKrs2tAPOHFT+O/z6DaB1CKo11ynyP+ZXr70d4DVxcFg==",
        "U1B8domI8Dbic+Ed7BiCG+Tp0qfXsBsVL9qN2e7Isrp10vNIIN5gYmocE2Sa0OBvoQve4ZPSxUgnhwDFPwHo5w==",
        "CIbb/VRUOipoGqEpMCnlfvUA6iclD0O9nE+8jm/3M662qzRhq1HZA2a7Q+Q5daSKzPLWkHiLCW/Em5qcGxnizQ==",
        "tJDNnpQQ/byEBLh2JdeUd0dQacdDWl8poUmtZa6Ua4kFTCQRNYRzGe3JqirqO8k9fUw00PuR2wQlDXBKqFw+RQ==",
        "LK2o6noqJ5J29veRT0tzMwdaeRIwOv+FivUg/1IrDgvbC/4Vml9tdMYMzU87ADteJSFmT3eIlclRy+Jv/0XAgA=="
    }

    ''' <summary>
    ''' Checks is a customerId is blocked
    ''' </summary>
    ''' <returns>Returns true if the customerId is blocked</returns>
    Friend Shared Function ContainsCustomerId(customerId As String) As Boolean
        ' The id is hashed exactly as passed, with no trimming or case folding, so "ABC" and "abc
        ' " produce different hashes and can't both match the same entry.
        Dim customerIdHash = Encryption.CreateSha512Hash(customerId)
        Return CustomerIdBlocklist.Contains(customerIdHash)
    End Function

    ''' <summary>
    ''' Is kept separate from the customer-id set, so a signature hash is only compared with
    ''' signature entries and a customer-id hash only with customer-id entries.
    ''' </summary>
    Private Shared ReadOnly SignatureBlocklist As New HashSet(Of String) From {
        "OO7X/Mo3MIccW5ddQr9+CD6ViHyIRAqE2R1Rc+TdjSEIFVrEYxQ0WLcXtZDuHPjhj9zoZvundHqFO4QIg/C3Hw==",
        "hOCDcehaSXyS7pNFgvrbtzUZkXmr2st8pCjoZEe1GmkS3sic/MReV+qHYw0qx0IT04Pg1yOCpAfRzX4vuTt9oQ==",
        "JKCy2W0Cujl+szvehoPhaZTgZRf+suhcftaxonBXBmE5xFxBMAAsLvojkC7s9XuId9e0VhF1RjNC/tTRrAh9tQ=="
    }

    ''' <summary>
    ''' Checks is a signature is blocked
    ''' </summary>
    ''' <returns>Returns true if the signature is blocked</returns>
    Friend Shared Function ContainsSignature(signature As String) As Boolean
        ' The same rules as ContainsCustomerId apply: the raw value is hashed and looked up
        ' exactly.
        Dim signatureHash = Encryption.CreateSha512Hash(signature)
        Return SignatureBlocklist.Contains(signatureHash)
    End Function

End Class
