Imports System.Xml

''' <summary>
''' Text pasted into the rich text editor goes through ClipboardSanitizer, so that the stored XML stays valid.
''' </summary>
Public Class ClipboardSanitizerTests

    <Fact>
    Public Sub PastedControlCharactersBecomeAVisibleMarkerWhileTabsAndLineBreaksStay()
        Dim pasted = "a" & ChrW(0) & "b" & ChrW(7) & vbTab & "c" & vbCrLf & "d" & vbLf

        Dim result = ClipboardSanitizer.MakeWeirdCharsVisibleAndSafe(pasted)

        Assert.Equal("a〓b〓" & vbTab & "c" & vbCrLf & "d" & vbLf, result)
        XmlConvert.VerifyXmlChars(result)
    End Sub

    <Fact>
    Public Sub CharactersXmlForbidsBecomeTheReplacementCharacterAndValidPairsStay()
        Dim emoji = Char.ConvertFromUtf32(&H1F600)
        ' A lone high surrogate consumes only itself, so the "x" after it is kept.
        Dim pasted = ChrW(&HD800) & "x" & ChrW(&HDC00) & ChrW(&HFFFE) & ChrW(&HFFFF) & emoji

        Dim result = ClipboardSanitizer.MakeWeirdCharsVisibleAndSafe(pasted)

        Assert.Equal("�x���" & emoji, result)
        XmlConvert.VerifyXmlChars(result)
    End Sub

End Class
