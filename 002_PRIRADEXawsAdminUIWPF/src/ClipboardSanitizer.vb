' Turns arbitrary text into a string holding only characters that XML 1.0 allows, walking it one
' UTF-16 unit at a time. A surrogate pair is judged by its combined code point and kept whole only
' if that point is allowed. C0 control characters other than tab, line feed and carriage return
' become a visible marker, and every other rejected unit or pair becomes U+FFFD.
Imports System.Text

Public Class ClipboardSanitizer

    ''' <summary>
    ''' Nothing returns an empty string. For example, "a", Chr(7), "b" comes back as "a", the
    ''' marker, "b".
    ''' </summary>
    Public Shared Function MakeWeirdCharsVisibleAndSafe(ByVal input As String) As String
        If (input Is Nothing) Then Return String.Empty

        Dim sb = New StringBuilder(input.Length)
        Dim i As Integer = 0

        While (i < input.Length)

            Dim c = input(i)

            If (Char.IsHighSurrogate(c)) Then
                ' A high surrogate not followed by a low one, including at the end of input, is
                ' replaced on its own and only one unit is consumed.
                If (i + 1 < input.Length AndAlso Char.IsLowSurrogate(input(i + 1))) Then
                    Dim codePoint = Char.ConvertToUtf32(c, input(i + 1))
                    If (IsXml10Scalar(codePoint)) Then
                        sb.Append(c)
                        sb.Append(input(i + 1))
                    Else
                        sb.Append("�"c)
                    End If
                    ' Both units of the pair are consumed, so a rejected pair shrinks from two
                    ' units to one replacement character.
                    i += 2
                Else
                    sb.Append("�"c)
                    i += 1
                End If
            ElseIf (Char.IsLowSurrogate(c)) Then
                sb.Append("�"c)
                i += 1
            Else
                Dim code = Convert.ToInt32(c)

                ' Control characters get their own marker rather than U+FFFD, so they stay
                ' distinguishable from other rejected characters.
                If ((code >= 0 AndAlso code <= 31) AndAlso c <> ControlChars.Tab AndAlso c <> ControlChars.Lf AndAlso c <> ControlChars.Cr) Then
                    sb.Append("〓"c)
                Else
                    ' From 32 upward this rejects only U+FFFE and U+FFFF, because surrogates were
                    ' handled above.
                    If (IsXml10Scalar(code)) Then
                        sb.Append(c)
                    Else
                        sb.Append("�"c)
                    End If
                End If

                i += 1
            End If

        End While

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns True for tab, LF, CR and the ranges 20–D7FF, E000–FFFD and 10000–10FFFF. The
    ''' surrogate block and FFFE/FFFF fall between these ranges.
    ''' </summary>
    Private Shared Function IsXml10Scalar(ByVal value As Integer) As Boolean
        If (value = &H9 OrElse value = &HA OrElse value = &HD) Then
            Return True
        End If

        If (value >= &H20 AndAlso value <= &HD7FF) Then
            Return True
        End If

        If (value >= &HE000 AndAlso value <= &HFFFD) Then
            Return True
        End If

        If (value >= &H10000 AndAlso value <= &H10FFFF) Then
            Return True
        End If

        Return False
    End Function


End Class
