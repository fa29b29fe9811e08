Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Security

''' <summary>
''' Each test builds a fresh document with CreateDocument and passes it through XmlSecurity. It then
''' checks one of two outcomes: VerifyXml and DecryptXmlIfNecessary give back the original content,
''' or any change to the signed string makes VerifyXml throw a SecurityException.
''' </summary>
Public Class XmlSecurityTests

    Private Shared Function CreateDocument() As XDocument
        ' The escaped ampersand checks that entity text survives the round trip. The version
        ' attribute and the empty remarks element check that the root and the sibling of the
        ' settings element come back as they were.
        Return XDocument.Parse("<root version=""1.11.0.20""><settings><notice>Secret text &amp; more</notice></settings><remarks/></root>")
    End Function

    <Fact>
    Public Sub EncryptedFile_RoundTripsThroughVerifyAndDecrypt()
        Dim doc = CreateDocument()
        Dim iv = XmlSecurity.EncryptXml(doc, CStr(Nothing), False)
        Dim signed = XmlSecurity.GenerateSignedXmlString(doc, iv)

        ' The signed string must no longer hold the plain notice text, so the encryption has taken
        ' effect before signing.
        Assert.DoesNotContain("Secret text", signed)
        ' VerifyXml returns nothing; the check passes simply because no SecurityException is
        ' thrown.
        XmlSecurity.VerifyXml(signed, Nothing)

        ' The string is loaded without reformatting, so the decrypted document is built from
        ' exactly the text that was verified.
        Dim loaded = XDocument.Parse(signed, LoadOptions.PreserveWhitespace)
        ' DecryptXmlIfNecessary restores the plain content inside loaded and returns the
        ' encryption option it found there.
        Dim usedOption = XmlSecurity.DecryptXmlIfNecessary(loaded, Nothing, Nothing)

        Assert.Equal(EncryptionOption.Obfuscate, usedOption)
        Assert.Equal("Secret text & more", loaded.<root>.<settings>.<notice>.Value)
        Assert.Equal("1.11.0.20", loaded.Root.@version)
        ' After decryption the root carries no encryption attribute, so a decrypted document looks
        ' like one that was never encrypted.
        Assert.Null(loaded.Root.@encryption)
        Assert.Single(loaded.Root.Elements("remarks"))
    End Sub

    <Fact>
    Public Sub SignedFile_ChangedOrUnsigned_IsRejected()
        Dim doc = CreateDocument()
        ' Nothing as the second argument signs the document without encrypting it.
        Dim signed = XmlSecurity.GenerateSignedXmlString(doc, Nothing)

        ' An unencrypted file verifies and is left as it is.
        XmlSecurity.VerifyXml(signed, Nothing)
        Dim loaded = XDocument.Parse(signed, LoadOptions.PreserveWhitespace)
        Assert.Equal(EncryptionOption.None, XmlSecurity.DecryptXmlIfNecessary(loaded, Nothing, Nothing))
        Assert.Equal("Secret text & more", loaded.<root>.<settings>.<notice>.Value)

        ' Changing one letter of the signed text must break the signature.
        Dim tampered = signed.Replace("Secret text", "Secret test")
        Dim ex = Assert.Throws(Of SecurityException)(Sub() XmlSecurity.VerifyXml(tampered, Nothing))
        ' MessageID identifies the error independently of its wording. The message text ends with
        ' a fixed code in brackets.
        Assert.Equal(SecurityException.ExMsg.InvalidSignature, ex.MessageID)
        Assert.Equal("Invalid signature. [D84F]", ex.Message)

        ' A document that was never signed is rejected as well, not passed through.
        Dim unsigned = CreateDocument().ToString(SaveOptions.DisableFormatting)
        Assert.Throws(Of SecurityException)(Sub() XmlSecurity.VerifyXml(unsigned, Nothing))
    End Sub

    <Fact>
    Public Sub EncryptedFile_ChangedCipherText_IsRejected()
        Dim doc = CreateDocument()
        Dim signed = XmlSecurity.GenerateSignedXmlString(doc, XmlSecurity.EncryptXml(doc, CStr(Nothing), False))
        ' Root.Value joins all text under the root. The test uses this joined text as the cipher
        ' text to alter.
        Dim cipherText = XDocument.Parse(signed).Root.Value
        ' Swaps the eleventh character for another letter: an 'A' becomes 'B' and anything else
        ' becomes 'A'. The string therefore always differs in exactly one character and keeps its
        ' length.
        Dim changed = cipherText.Substring(0, 10) & If(cipherText(10) = "A"c, "B", "A") & cipherText.Substring(11)

        Assert.Throws(Of SecurityException)(Sub() XmlSecurity.VerifyXml(signed.Replace(cipherText, changed), Nothing))
    End Sub

End Class


''' <summary>
''' Parse finds each {%...%} variable in a text and reports whether it is valid. Resolve replaces
''' the valid ones using the times it is given.
''' </summary>
Public Class VariableParserTests

    <Fact>
    Public Sub DateVariable_IsParsedAndResolvedAgainstItsSource()
        ' Each variable has a source, optional comma-separated adjustments, and an output format,
        ' all separated by bars. The first one has two adjustments; the second has none.
        Dim text = "Back on {%Date.Message.EndTime|Day+1,Hour=8|Day%}, started {%Date.Message.StartTime|Year%}."

        Dim results = VariableParser.Parse(text)

        ' Parse returns one result per variable, in the order they appear in the text.
        Assert.Equal(2, results.Count)
        Assert.True(results.All(Function(r) r.IsValid))
        Dim endVariable = DirectCast(results(0).Variable, DateTimeVariable)
        Assert.Equal(DateTimeVariableSource.MessageEndTime, endVariable.Source)
        Assert.Equal(DateTimeVariableFormatType.Day, endVariable.Format)
        ' The message start time is the first real source and must count as specified.
        Assert.Equal(DateTimeVariableSource.MessageStartTime, DirectCast(results(1).Variable, DateTimeVariable).Source)

        ' The last argument returns its third parameter unchanged. The end time falls on the 30th
        ' at 22:00: Day+1 moves it to the 31st, and Hour=8 sets only the hour, so the Day format
        ' prints 31. Year on the start time prints 2023.
        Dim resolved = VariableResolver.Resolve(text, New Date(2023, 5, 2, 9, 0, 0), New Date(2024, 3, 30, 22, 0, 0), New Date(2024, 3, 30, 22, 0, 0), New Date(2023, 5, 2, 9, 0, 0), Function(d, b, s) s)

        Assert.Equal("Back on 31, started 2023.", resolved)
    End Sub

    <Fact>
    Public Sub InvalidVariables_AreReportedAndLeftInTheText()
        Dim text = "{%Date.Message.StartTime|Day=40|Day%} {%Date.Unknown.Time|Year%} {%Date.Message.EndTime|Hour+1,Day+1|Day%}"

        Dim results = VariableParser.Parse(text)

        ' Every variable gets a result, even an invalid one.
        Assert.Equal(3, results.Count)
        ' Out of range, no known source, and fragments not in their canonical order.
        Assert.False(results(0).IsValid)
        Assert.False(results(1).IsValid)
        ' An unknown source still yields a DateTimeVariable, with Source set to None.
        Assert.Equal(DateTimeVariableSource.None, DirectCast(results(1).Variable, DateTimeVariable).Source)
        Assert.False(results(2).IsValid)
        ' Invalid variables are not replaced, so Resolve returns the text unchanged whatever times
        ' it is passed.
        Assert.Equal(text, VariableResolver.Resolve(text, Date.Now, Date.Now, Date.Now, Date.Now, Function(d, b, s) s))
    End Sub

End Class


''' <summary>
''' ApplicationSettings.TenantPath is shared static state. Putting this class in the same xUnit
''' collection as other users of that state keeps those tests from running in parallel with it.
''' </summary>
<Collection("ApplicationSettings")>
Public Class LicenceTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new instance for every test, so each test gets its own empty folder.
    ''' </summary>
    Private ReadOnly _tenantPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "licence-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Field initializers run before the body of Sub New, so this captures the path before the
    ''' constructor replaces it.
    ''' </summary>
    Private ReadOnly _previousTenantPath As String = ApplicationSettings.TenantPath

    Public Sub New()
        IO.Directory.CreateDirectory(_tenantPath)
        ' The licence loaders look for their key files under this path, which is where the second
        ' test writes its key file.
        ApplicationSettings.TenantPath = _tenantPath
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The path is restored before the folder is deleted, so later tests never point at a
        ' removed folder.
        ApplicationSettings.TenantPath = _previousTenantPath
        ' True deletes recursively, including any key file a test wrote.
        IO.Directory.Delete(_tenantPath, True)
    End Sub

    <Fact>
    Public Sub MissingKeyFile_FallsBackToTheDemoLicence()
        ' With no key file, the loader reports no file and no valid licence, and the demo licence
        ' becomes the current one.
        Dim result = LicenceLoader.LoadDesktopClientsLicence()

        Assert.False(result.IsLicenceFileExisting)
        Assert.False(result.IsLicenceValid)
        Dim current = Licence.GetLicence(Licence.ProductType.DesktopClients)
        Assert.True(current.IsDemoLicence)
        Assert.Equal("Demo", current.CustomerId)
        Assert.Equal(New Date(2027, 8, 20), current.ExpiryDate)
        ' The result is compared against the clock, so the check holds on either side of the
        ' demo's expiry date.
        Assert.Equal(current.ExpiryDate < Date.Now, current.IsExpired)
        Assert.False(Licence.IsProductLicenced)
    End Sub

    <Fact>
    Public Sub KeyFileThatCannotBeVerified_FallsBackToTheDemoLicence()
        ' The file has six lines, and its last line does not verify against the others.
        IO.File.WriteAllLines(IO.Path.Combine(_tenantPath, "PRIRADEX-aws MobileClient.key"),
                              {"Someone", "PRIRADEX-aws MobileClient", "*", "12345 Full", "2099-01-01", "c2lnbmF0dXJl"})

        Dim result = LicenceLoader.LoadMobileClientsLicence()

        Assert.True(result.IsLicenceFileExisting)
        Assert.False(result.IsLicenceValid)
        ' A key file that cannot be verified is not reported as expired, even though it states an
        ' expiry date.
        Assert.False(result.IsLicenceExpired)
        Dim current = Licence.GetLicence(Licence.ProductType.MobileClients)
        Assert.True(current.IsDemoLicence)
        Assert.Equal("Demo", current.Licencee)
        Assert.False(Licence.IsProductLicenced)
    End Sub

End Class
