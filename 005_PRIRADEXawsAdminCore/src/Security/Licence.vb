' Holds one licence per product in a process-wide table, filled either from a signed key file or
' with a built-in demo licence. Loading finds the key file, checks its RSA signature against the
' embedded signer certificate, rejects revoked signatures and customers, then validates product
' name, version, expiry and customer consistency before storing the entry. Callers must run a load
' or demo-creation method for a product before GetLicence, which otherwise throws. The shared
' Common properties prefer a non-demo entry, so one real licence outranks any demo entries.
Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.Utils.ExceptionHandling
Imports System.Reflection
Imports System.Text


Namespace Security


    Public Class Licence

        ''' <summary>
        ''' Expiry read from the key file, or DateTime.MaxValue when the file has no expiry line.
        ''' Demo licences ignore it.
        ''' </summary>
        Private _expiryDate As DateTime
        Private Shared ReadOnly DemoLicenceExpiryDate As New Date(2027, 8, 20)

        ''' <summary>
        ''' Demo licences always report the fixed demo date, whatever value was passed to the
        ''' constructor.
        ''' </summary>
        Public ReadOnly Property ExpiryDate As DateTime
            Get
                If IsDemoLicence = False Then
                    Return _expiryDate
                Else
                    Return DemoLicenceExpiryDate
                End If
            End Get
        End Property

        ''' <summary>
        ''' Keyed by product, so a product has at most one licence at a time. Each create path
        ''' removes the old entry before adding the new one.
        ''' </summary>
        Private Shared ReadOnly Licences As New Dictionary(Of ProductType, Licence)

        Public Enum ProductType
            DesktopClients
            MobileClients
        End Enum

        Private Const DEMO_TYPE As String = "Demo"
        Private Const DEMO_LICENCEE As String = "Demo"
        Private Const KEY_FILE_NAME_DESKTOP_CLIENTS As String = "PRIRADEX-aws.key"
        Private Const KEY_FILE_NAME_MOBILE_CLIENTS As String = "PRIRADEX-aws MobileClient.key"
        Private Const PRODUCT_NAME_DESKTOP_CLIENTS As String = "PRIRADEX-aws"
        Private Const PRODUCT_NAME_MOBILE_CLIENTS As String = "PRIRADEX-aws MobileClient"
        ' DER-encoded certificate of the licence signer
        Private Shared ReadOnly CERT_PUBLIC_KEY As Byte() = New Byte() {}


        Private _Licencee As String
        Private _Product As ProductType
        Private _Version As String
        Private _CustomerId As String
        Private _LicenceType As String

        ''' <summary>
        ''' Starts True and is cleared only by the constructor when the licence type is not exactly
        ''' "Demo".
        ''' </summary>
        Private _IsDemoLicence As Boolean = True

        Public ReadOnly Property Licencee As String
            Get
                Return _Licencee
            End Get
        End Property

        Public ReadOnly Property Product As ProductType
            Get
                Return _Product
            End Get
        End Property

        Public ReadOnly Property Version As String
            Get
                Return _Version
            End Get
        End Property

        Public ReadOnly Property CustomerId As String
            Get
                Return _CustomerId
            End Get
        End Property

        Public ReadOnly Property LicenceType As String
            Get
                Return _LicenceType
            End Get
        End Property

        Public ReadOnly Property IsDemoLicence As Boolean
            Get
                Return _IsDemoLicence
            End Get
        End Property

        ''' <summary>
        ''' Compares against the local clock including time of day. A non-demo licence without an
        ''' expiry line has MaxValue here and never expires.
        ''' </summary>
        Public ReadOnly Property IsExpired As Boolean
            Get

                Return ExpiryDate < DateTime.Now

            End Get
        End Property

        ''' <summary>
        ''' True as soon as any product holds a non-demo licence. It is False when the table is
        ''' empty or holds only demo entries.
        ''' </summary>
        Public Shared ReadOnly Property IsProductLicenced As Boolean
            Get

                Return Licences.Values.Any(Function(l) l.IsDemoLicence = False)

            End Get
        End Property


        ''' <summary>
        ''' Order of preference: any non-demo licence, then any demo licence, then the demo constant
        ''' when nothing is loaded.
        ''' </summary>
        Public Shared ReadOnly Property CommonCustomerId As String
            Get
                Dim l As Licence
                l = Licences.Values.FirstOrDefault(Function(x) x.IsDemoLicence = False)
                If l IsNot Nothing Then Return l.CustomerId

                l = Licences.Values.FirstOrDefault(Function(x) x.IsDemoLicence = True)
                If l IsNot Nothing Then Return l.CustomerId

                Return DEMO_LICENCEE
            End Get
        End Property

        ''' <summary>
        ''' Uses the same preference order as CommonCustomerId, applied to the licencee name.
        ''' </summary>
        Public Shared ReadOnly Property CommonLicencee As String
            Get
                Dim l As Licence
                l = Licences.Values.FirstOrDefault(Function(x) x.IsDemoLicence = False)
                If l IsNot Nothing Then Return l.Licencee

                l = Licences.Values.FirstOrDefault(Function(x) x.IsDemoLicence = True)
                If l IsNot Nothing Then Return l.Licencee

                Return DEMO_LICENCEE
            End Get
        End Property

        Private Sub New(ByVal product As ProductType, ByVal licencee As String, ByVal version As String, ByVal customerId As String,
                        ByVal licenceType As String, ByVal expiryDate As DateTime)
            Me._Licencee = licencee
            Me._Product = product
            Me._Version = version
            Me._CustomerId = customerId
            Me._LicenceType = licenceType
            _expiryDate = expiryDate

            ' The comparison is ordinal and case-sensitive, so a key file whose type is exactly
            ' "Demo" also yields a demo licence.
            If (Me.LicenceType.Equals(DEMO_TYPE) = False) Then Me._IsDemoLicence = False
        End Sub

        ''' <summary>
        ''' Central validation for file-based licences. The product name from the file must match
        ''' the requested product, and the version must pass CheckVersion. Any real licence already
        ''' held for the other product must share this customer id and licencee.
        ''' </summary>
        Private Shared Function CreateLicence(ByVal targetProduct As ProductType,
                                              ByVal licencee As String, ByVal product As String, ByVal version As String, ByVal customerId As String,
                                              ByVal licenceType As String, ByVal expiryDate As DateTime) As Licence
            Dim loadedLicence As Licence
            Select Case targetProduct
                Case ProductType.DesktopClients
                    If product.Equals(PRODUCT_NAME_DESKTOP_CLIENTS) = False Then _
                        Throw New LicenceException(LicenceException.ExMsg.InvalidProductName, "E608", ErrorSeverity.Higher)
                    Exit Select
                Case ProductType.MobileClients
                    If product.Equals(PRODUCT_NAME_MOBILE_CLIENTS) = False Then _
                        Throw New LicenceException(LicenceException.ExMsg.InvalidProductName, "38AC", ErrorSeverity.Higher)

                Case Else
                    Throw New NotImplementedException(targetProduct.ToString)
            End Select

            If (CheckVersion(version) = False) Then Throw New LicenceException(LicenceException.ExMsg.KeyFileVersionExpired, "68FC", ErrorSeverity.Higher)

            ' Removing first means the customer check below only sees other products. If that
            ' check throws, this product is left with no entry.
            If (Licences.ContainsKey(targetProduct)) Then Licences.Remove(targetProduct)

            ' At this point only an entry for the other product can match. The first real licence
            ' loaded therefore fixes the customer for the whole process.
            loadedLicence = Licences.Values.FirstOrDefault(Function(l) l.IsDemoLicence = False)
            If (loadedLicence IsNot Nothing) Then
                If (loadedLicence.CustomerId <> customerId OrElse loadedLicence.Licencee <> licencee) Then _
                    Throw New LicenceException(LicenceException.ExMsg.KeyFileCustomerMismatch, "595D", ErrorSeverity.Higher)
            End If

            Licences.Add(targetProduct, New Licence(targetProduct, licencee, version, customerId, licenceType, expiryDate))
            Return Licences(targetProduct)
        End Function

        Public Shared Function CreateDesktopClientsDemoLicence() As Licence
            Return CreateDemoLicence(ProductType.DesktopClients)
        End Function

        Public Shared Function CreateMobileClientsDemoLicence() As Licence
            Return CreateDemoLicence(ProductType.MobileClients)
        End Function

        ''' <summary>
        ''' Replaces any existing entry, including a real one, with a wildcard-version demo licence.
        ''' </summary>
        Private Shared Function CreateDemoLicence(ByVal targetProduct As ProductType) As Licence
            Dim licence As New Licence(targetProduct, DEMO_LICENCEE, "*.*.*.*", DEMO_LICENCEE, DEMO_LICENCEE, DemoLicenceExpiryDate)

            If (Licences.ContainsKey(targetProduct)) Then Licences.Remove(targetProduct)
            Licences.Add(targetProduct, licence)

            Return licence
        End Function


        Private Shared Function CheckVersion(ByVal licenceVersion As String) As Boolean
            Dim versionParts As String() = licenceVersion.Split("."c)
            Dim appVersion As Version = Assembly.GetExecutingAssembly().GetName().Version

            For i As Integer = 0 To versionParts.Length - 1
                ' A "*" accepts every remaining part, so "*.*.*.*" for demo licences always
                ' passes.
                If (versionParts(i).Equals("*")) Then Return True
                Dim _part As Integer
                If (Integer.TryParse(versionParts(i), _part) = False) Then Return False

                Dim _checkagainst As Integer
                Select Case i
                    Case 0
                        _checkagainst = appVersion.Major
                    Case 1
                        _checkagainst = appVersion.Minor
                    Case 2
                        _checkagainst = appVersion.Build
                    Case 3
                        _checkagainst = appVersion.Revision
                    Case Else
                        Return False
                End Select

                If (_part < _checkagainst) Then Return False
            Next
            Return True
        End Function


        ''' <summary>
        ''' This is a lookup only and loads nothing. The low-severity exception signals that no load
        ''' or demo call has run yet for this product.
        ''' </summary>
        Public Shared Function GetLicence(ByVal targetProduct As ProductType) As Licence
            If (Licences.ContainsKey(targetProduct)) Then
                Return Licences(targetProduct)
            Else
                Throw New LicenceException(LicenceException.ExMsg.NoLicenceAvailable, "B1B4", ErrorSeverity.Lower)
            End If
        End Function


        Public Shared Function LoadDesktopClientsLicence() As Boolean
            Return LoadLicence(ProductType.DesktopClients, KEY_FILE_NAME_DESKTOP_CLIENTS)
        End Function

        Public Shared Function LoadMobileClientsLicence() As Boolean
            Return LoadLicence(ProductType.MobileClients, KEY_FILE_NAME_MOBILE_CLIENTS)
        End Function

        ''' <summary>
        ''' Returns False for a bad signature or a blocklisted signature or customer. It throws when
        ''' the file is missing or when product, version, expiry or customer checks fail.
        ''' </summary>
        Private Shared Function LoadLicence(ByVal targetProduct As ProductType, ByVal fileName As String) As Boolean

            Dim fullFileName As String = System.IO.Path.Combine(ApplicationSettings.TenantPath, fileName)

            ' Search order is tenant folder, then its parent folder (multi-tenant mode only), then
            ' the application base directory.
            If (File.Exists(fullFileName) = False) Then
                If (ApplicationSettings.MultiTenantMode = True) Then
                    fullFileName = Path.GetFullPath(Path.Combine(ApplicationSettings.TenantPath, "..", fileName))
                End If
            End If

            If (File.Exists(fullFileName) = False) Then _
                fullFileName = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fileName)

            If (File.Exists(fullFileName) = False) Then
                Throw New LicenceException(LicenceException.ExMsg.KeyFileMissing, "5F7B", ErrorSeverity.Higher)
            End If

            ' Expected layout: licencee, product name, version, "customerId type", an optional
            ' yyyy-MM-dd expiry, and finally the Base64 signature as the last line.
            Dim licenceData As New List(Of String)
            Using reader As New StreamReader(fullFileName, Encoding.UTF8)
                While (reader.EndOfStream = False)
                    licenceData.Add(reader.ReadLine())
                End While
            End Using


            ' Rebuilds the signed text as every line except the last, each followed by a newline.
            ' The text must be reconstructed exactly as it was signed or verification fails.
            Dim licenceRawData As New StringBuilder
            For Each l As String In licenceData.Take(licenceData.Count - 1)
                licenceRawData.AppendLine(l)
            Next
            Dim licenceSignature As String = licenceData.Last()

            If (VerifyLicence(licenceRawData.ToString(), licenceSignature) = False) Then Return False

            ' Checked only after the signature passes, so a revoked signature is known to be
            ' genuine.
            If (LicenceBlocklist.ContainsSignature(licenceSignature)) Then
                'license file has been revoked
                Return False
            End If

            Dim licencee As String = licenceData(0)
            Dim product As String = licenceData(1)
            Dim version As String = licenceData(2)
            Dim licenceInfo As String = licenceData(3)

            Dim expiryDate As Date
            If (licenceData.Count >= 6) Then
                If Not Date.TryParseExact(licenceData(4), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, expiryDate) OrElse
                    expiryDate < DateTime.Today Then
                    Throw New LicenceException(LicenceException.ExMsg.KeyFileCustomerMismatch, "0BBA", ErrorSeverity.Higher)
                End If
            Else
                expiryDate = DateTime.MaxValue
            End If

            ' Splits at the first space, so "12345 Standard Plus" gives customer "12345" and type
            ' "Standard Plus".
            Dim secondSpaceIndex As Integer = licenceInfo.IndexOf(" ", StringComparison.OrdinalIgnoreCase)
            Dim licenceCustomerId As String = licenceInfo.Substring(0, secondSpaceIndex)
            Dim licenceType As String = licenceInfo.Substring(secondSpaceIndex + 1)

            If LicenceBlocklist.ContainsCustomerId(licenceCustomerId) Then Return False

            ' The returned licence is not needed because CreateLicence stores it in the shared
            ' table.
            CreateLicence(targetProduct, licencee, product, version, licenceCustomerId, licenceType, expiryDate)

            Return True

        End Function


        ''' <summary>
        ''' Returns False when the signature simply does not match. Certificate or decoding problems
        ''' are raised as LicenceException instead.
        ''' </summary>
        Private Shared Function VerifyLicence(ByVal data As String, ByVal signature As String) As Boolean
            Dim certificateBase As X509Certificate
            Dim certificate As X509Certificate2

            Try
                ' Builds the certificate from the embedded DER bytes. Any parse error surfaces as
                ' a GatheringCertificateDataFailure.
                certificateBase = New X509Certificate(CERT_PUBLIC_KEY)
                certificate = New X509Certificate2(certificateBase)
            Catch ex As Exception
                Throw New LicenceException(LicenceException.ExMsg.GatheringCertificateDataFailure, "68A8", ErrorSeverity.Higher, ex)
            End Try

            Try
                ' Verifies an RSA SHA-1 signature over the UTF-16 bytes of the data. Invalid
                ' Base64 or a key that is not an RSACryptoServiceProvider is caught below.
                Dim signatureVerificationSucces As Boolean = (CType(certificate.PublicKey.Key, RSACryptoServiceProvider)).VerifyData(Encoding.Unicode.GetBytes(data), "sha1", _
                                                                                                                                     Convert.FromBase64String(signature))
                Return signatureVerificationSucces

            Catch ex As Exception ' Catches CryptographicException, FormatException, or (unlikely) basic exceptions
                Throw New LicenceException(LicenceException.ExMsg.VerificationFailure, "8B2B", ErrorSeverity.Higher, ex)
            End Try
        End Function
    End Class


End Namespace
