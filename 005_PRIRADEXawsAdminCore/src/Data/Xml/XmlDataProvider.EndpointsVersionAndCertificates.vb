' Turns XML settings elements into endpoint, output-format, credential and certificate objects,
' writes certificate pairs back as XML, maps culture and time-zone ids, and upgrades the loaded
' data document to the latest file version. GetEndpoints hands each child element to the Retrieve
' function for its kind, and those share RetrieveOutputFormat, RetrieveEndpointCredentials and
' ParseNullableDateTime. Update blocks shutdown, opens the file, and applies one embedded
' gzip-compressed XSLT per newer version. Each step replaces the shared _xmlDoc, and the result is
' saved only after every step has succeeded. The Finally block always closes the file and unblocks
' shutdown, even when a step throws.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Linq
Imports System.Xml.Schema
Imports System.Xml.Xsl
Imports FluentFTP
Imports PRIRADEX.Utils.ExceptionHandling
Imports PRIRADEX.aws.Admin.Core.ApplicationEvents
Imports PRIRADEX.aws.Admin.Core.Data.AccessPermissions
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Security

Namespace Data.Xml
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

        ''' <summary>
        ''' Lock object that GetCurrentDataSourceVersion holds while it reads the root version
        ''' attribute from _xmlDoc.
        ''' </summary>
        Private ReadOnly _dataWriteSyncObject As Object


#Region "Common Functions"

        ''' <summary>
        ''' The result is grouped by kind in a fixed order (file, ftp, webdav,
        ''' firebaseRealtimeDatabase, azureBlobStorage, mongoDbAtlas), not by document order. Child
        ''' elements with other names are ignored. The one-argument XName.Get calls also resolve to
        ''' names with no namespace, so they match the same way as the two-argument ones.
        ''' </summary>
        Private Function GetEndpoints(endpointsNode As XElement) As EndpointCollection

            Dim endpoints As New EndpointCollection

            endpoints.AddRange(From fileEndpoint As XElement In endpointsNode.Elements(XName.Get("file", "")) Select RetrieveFileEndpoint(fileEndpoint))
            endpoints.AddRange(From ftpEndpoint As XElement In endpointsNode.Elements(XName.Get("ftp", "")) Select RetrieveFtpEndpoint(ftpEndpoint))
            endpoints.AddRange(From webDavEndpoint As XElement In endpointsNode.Elements(XName.Get("webdav", "")) Select RetrieveWebDavEndpoint(webDavEndpoint))
            endpoints.AddRange(From firebaseRealtimeDatabaseEndpoint As XElement In endpointsNode.Elements(XName.Get("firebaseRealtimeDatabase")) Select RetrieveFirebaseRealtimeDatabaseEndpoint(firebaseRealtimeDatabaseEndpoint))
            endpoints.AddRange(From azureBlobStorageEndpoint As XElement In endpointsNode.Elements(XName.Get("azureBlobStorage")) Select RetrieveAzureBlobStorageEndpoint(azureBlobStorageEndpoint))
            endpoints.AddRange(From mongoDbAtlasEndpoint As XElement In endpointsNode.Elements(XName.Get("mongoDbAtlas")) Select RetrieveMongoDbAtlasEndpoint(mongoDbAtlasEndpoint))

            Return endpoints

        End Function

        ''' <summary>
        ''' Callers pass FirstOrDefault, so a missing credentials element arrives as Nothing and
        ''' yields no credentials object. The VB Value axis returns the first match's value, so a
        ''' missing password element passes Nothing as the password.
        ''' </summary>
        Private Function RetrieveEndpointCredentials(credentialsNode As XElement) As EndpointCredentials

            If credentialsNode Is Nothing Then Return Nothing

            Dim credentials As EndpointCredentials

            If credentialsNode.Elements(XName.Get("username", "")).Any Then
                credentials = New EndpointCredentials(credentialsNode.Elements(XName.Get("username", "")).Value,
                                                      credentialsNode.Elements(XName.Get("password", "")).Value)
            Else
                ' A credentials element without a username child still produces an empty
                ' credentials object rather than Nothing.
                credentials = New EndpointCredentials()
            End If

            Return credentials

        End Function

        ''' <summary>
        ''' The child element named by DEFAULT_TIMEZONE_ID is checked before "web", so it wins if
        ''' both are present. Enum.Parse is case-sensitive and throws on an unknown
        ''' encryptionOption. Boolean.Parse accepts "true" or "False" after trimming. An element
        ''' with neither child throws NotImplementedException.
        ''' </summary>
        Private Function RetrieveOutputFormat(outputFormatNode As XElement) As OutputFormat

            Dim outputFormat As OutputFormat

            If outputFormatNode.Elements(XName.Get(DEFAULT_TIMEZONE_ID, "")).Any Then
                outputFormat = New OutputFormatDefault(
                    DirectCast([Enum].Parse(GetType(EncryptionOption), outputFormatNode.Elements(XName.Get(DEFAULT_TIMEZONE_ID, "")).Elements(XName.Get("encryptionOption", "")).Value.Trim()), EncryptionOption)
                        )

            ElseIf outputFormatNode.Elements(XName.Get("web", "")).Any Then
                outputFormat = New OutputFormatWeb(
                    [Boolean].Parse(outputFormatNode.Elements(XName.Get("web", "")).Elements(XName.Get("withWebClient", "")).Value.Trim())
                    )

            Else
                Throw New System.NotImplementedException("F763")
            End If

            Return outputFormat

        End Function

        ''' <summary>
        ''' An absent attribute read through the @ axis arrives as Nothing, so both missing and
        ''' empty values give a null date. Otherwise Date.Parse uses the current culture and throws
        ''' on unreadable text.
        ''' </summary>
        Private Function ParseNullableDateTime(dateString As String) As Date?

            If String.IsNullOrEmpty(dateString) Then Return Nothing

            Return Date.Parse(dateString)

        End Function

#End Region


#Region "Update"

        ''' <summary>
        ''' Gets a VersionComparison that represents the validity of the applications FileVersion relative the current data source version.
        ''' </summary>
        ''' <returns>The current VersionComparison.</returns>
        Public Function IsValidDataSourceVersion() As VersionComparison Implements IDataProvider.IsValidDataSourceVersion

            ' Version.Parse throws if the root has no version attribute at all. Any other failure
            ' to parse also ends the call with an exception instead of returning a comparison.
            Return System.Version.Parse(Me.GetCurrentDataSourceVersion).CompareTo(XmlFileVersionHistory.Instance.LatestVersion, True)

        End Function

        ''' <summary>
        ''' Gets a String representing the current version of the loaded data source.
        ''' </summary>
        ''' <returns>The version of the loaded data source.</returns>
        Public Function GetCurrentDataSourceVersion() As String Implements IDataProvider.GetCurrentDataSourceVersion

            SyncLock Me._dataWriteSyncObject
                ' XML attribute names are case-sensitive, so "version" is tried first and
                ' "Version" is the fallback. A missing root element yields Nothing here rather
                ' than throwing.
                Dim appVersionStr As String = _xmlDoc.Elements(XName.Get("root", "")).@version

                If String.IsNullOrEmpty(appVersionStr) Then appVersionStr = _xmlDoc.Elements(XName.Get("root", "")).@Version

                Return appVersionStr
            End SyncLock

        End Function

        ''' <summary>
        ''' Aktualisiert die gegenwärtig geladene Datenquelle.
        ''' </summary>
        Public Sub Update() Implements IDataProvider.Update

            ' The flag is set before any file work, and the Finally block resets it, so an
            ' exception anywhere in the upgrade never leaves shutdown blocked.
            Try
                ApplicationSettings.IsShutdownBlocked = True

                Me.OpenXmlFile(False)

                ' Only an older data source is upgraded. An equal version does nothing beyond the
                ' Finally cleanup, and a newer one throws below.
                If Me.IsValidDataSourceVersion = VersionComparison.LessThan Then

                    Dim dataSourceVersionStr As String = Me.GetCurrentDataSourceVersion()
                    Dim dataSourceVersion As New Version(dataSourceVersionStr)

                    ' The same comparison is repeated on a freshly parsed Version before any
                    ' backup is written.
                    If dataSourceVersion.CompareTo(XmlFileVersionHistory.Instance.LatestVersion, True) = VersionComparison.LessThan Then

                        'backup the current data source
                        Me.BackupXmlFile(dataSourceVersion.ToString())

                        ' Registering the helper under this namespace URI lets each stylesheet
                        ' call its methods as XSLT extension functions. The same instance is
                        ' shared by every step of the chain.
                        Dim transformationHelper = New XmlTransformationHelper

                        Dim helperObjectArg = New XsltArgumentList
                        helperObjectArg.AddExtensionObject("urn:priradex.aws.helper", transformationHelper)

                        ' The loop walks every version after the data source's own. For example,
                        ' with data at 3.0 and later versions 3.1 and 3.1.2, it loads v3.1 and
                        ' then v3.1.2. Each step reads the output of the step before it.
                        Dim nextVersion As Version = XmlFileVersionHistory.Instance.NextVersion(dataSourceVersion, True)
                        While nextVersion IsNot Nothing

                            'create the new XMLDocument
                            Dim newXmlDoc As New XDocument()
                            ' Disposing the writer at End Using flushes the transformed nodes into
                            ' newXmlDoc. That must happen before newXmlDoc replaces _xmlDoc.
                            Using newXmlDoc_Writer As System.Xml.XmlWriter = newXmlDoc.CreateWriter()

                                'Get the xslt for the file transformation
                                Dim xsl As New XslCompiledTransform()

                                Dim assemblyData As Assembly = Assembly.GetExecutingAssembly()
                                Dim resourceBuild = If(nextVersion.Build > 0, $".{nextVersion.Build}", String.Empty)
                                ' Version 3.1 gives "PRIRADEX.aws.Admin.Core.v3.1.xslt.gz" and
                                ' 3.1.2 gives "PRIRADEX.aws.Admin.Core.v3.1.2.xslt.gz"; the
                                ' revision never appears in the name, and a build of 0 or less is
                                ' left out.
                                Dim resourceName = $"PRIRADEX.aws.Admin.Core.v{nextVersion.Major}.{nextVersion.Minor}{resourceBuild}.xslt.gz"

                                ' GetManifestResourceStream returns Nothing for an unknown name,
                                ' which makes the GZipStream constructor throw. That error is
                                ' caught together with corrupt gzip data or an invalid stylesheet,
                                ' and all of them are reported as StylesheetMissing.
                                Dim xslStream As Stream = assemblyData.GetManifestResourceStream(resourceName)
                                Try
                                    Using reader As New IO.Compression.GZipStream(xslStream, IO.Compression.CompressionMode.Decompress)
                                        xsl.Load(System.Xml.XmlReader.Create(reader))
                                    End Using
                                Catch ex As Exception
                                    Throw New XmlException(XmlException.ExMsg.StylesheetMissing, "3B1A", ErrorSeverity.Lowest, New Object() {resourceName}, ex)
                                End Try

                                ' The transform reads the current _xmlDoc, which holds the
                                ' previous step's result after the first iteration.
                                Try
                                    'Transform the file
                                    xsl.Transform(_xmlDoc.CreateReader(), helperObjectArg, newXmlDoc_Writer)

                                Catch ex As Exception
                                    Throw New XmlException(XmlException.ExMsg.TransformationFailed, "13BB", ErrorSeverity.Lowest, New Object() {resourceName}, ex)
                                End Try

                            End Using

                            ' _xmlDoc is replaced only after a successful transform. If a later
                            ' step throws, SaveXmlFile is never reached, and only the in-memory
                            ' document has been advanced.
                            Me._xmlDoc = newXmlDoc

                            nextVersion = XmlFileVersionHistory.Instance.NextVersion(nextVersion, True)

                        End While

                        'finally, save the data file in current version
                        Me.SaveXmlFile()

                    End If

                ElseIf Me.IsValidDataSourceVersion = VersionComparison.GreaterThan Then
                    ' The data source was written by a newer file version than this executable
                    ' knows, so it is rejected rather than read.
                    Throw New DataSourceException(DataSourceException.ExMsg.ExpiredExecutable, "F80D", ErrorSeverity.Lowest, New String() {GetCurrentDataSourceVersion()}, Nothing)
                End If

            Finally

                ' Runs on success and on every exception, including the missing-stylesheet and
                ' transformation errors above.
                Me.CloseXmlFileIfNotAdmin()

                ApplicationSettings.IsShutdownBlocked = False

            End Try

        End Sub

#End Region


#Region "Certificate Management"

        ''' <summary>
        ''' A missing certificates element gives an empty collection. Within each certificate, the
        ''' id attribute and the adminData, clientData, active and creationDate elements are
        ''' required, and a missing one throws. createdBy and activatedBy are optional, and an empty
        ''' activationDate becomes a null date, matching the empty string CreateCertificate writes
        ''' when no activation date is set.
        ''' </summary>
        Private Function GetCertificates(certificatesNode As XElement) As CertificatePairCollection

            If certificatesNode Is Nothing Then Return New CertificatePairCollection

            Dim certificatePairCollection As New CertificatePairCollection

            For Each certificate As XElement In certificatesNode.Elements(XName.Get("certificate", ""))
                Dim certificateDataAdmin As X509Certificate2 = CertificateSecurity.FromEncryptedBase64String(certificate.Elements(XName.Get("adminData", "")).First.Value)
                Dim certificateDataClient As X509Certificate2 = CertificateSecurity.FromEncryptedBase64String(certificate.Elements(XName.Get("clientData", "")).First.Value)

                certificatePairCollection.Add(
                    New CertificatePair(
                         New Guid(certificate.@id),
                         certificateDataAdmin,
                         certificateDataClient,
                         [Boolean].Parse(certificate.Elements(XName.Get("active", "")).Value),
                         DateTime.Parse(certificate.Elements(XName.Get("creationDate", "")).Value),
                         If(certificate.Elements(XName.Get("createdBy", "")).Any, certificate.Elements(XName.Get("createdBy", "")).Value, Nothing),
                         If(certificate.Elements(XName.Get("activationDate", "")).Any _
                                            AndAlso Not String.IsNullOrEmpty(certificate.Elements(XName.Get("activationDate", "")).Value),
                                            New Date?(DateTime.Parse(certificate.Elements(XName.Get("activationDate", "")).Value)),
                                            Nothing),
                         If(certificate.Elements(XName.Get("activatedBy", "")).Any, certificate.Elements(XName.Get("activatedBy", "")).Value, Nothing)
                    )
                )
            Next

            Return certificatePairCollection

        End Function

        ''' <summary>
        ''' Dates are written in the sortable "s" format, for example 2020-05-01T13:45:00, which
        ''' DateTime.Parse in GetCertificates reads back. IsActive is written as "true" or "false",
        ''' which Boolean.Parse accepts. A Nothing CreatedBy or ActivatedBy produces an empty
        ''' element, which GetCertificates reads back as an empty string, not Nothing.
        ''' </summary>
        Private Sub CreateCertificate(certificatesNode As XElement, certificatePair As CertificatePair)

            certificatesNode.Add(
                    New XElement(XName.Get("certificate", ""), New XAttribute(XName.Get("id"), certificatePair.ID),
                        New XElement(XName.Get("active", ""), certificatePair.IsActive),
                        New XElement(XName.Get("creationDate", ""), certificatePair.CreationDate.ToString("s")),
                        New XElement(XName.Get("createdBy", ""), certificatePair.CreatedBy),
                        New XElement(XName.Get("activationDate", ""), If(certificatePair.ActivationDate.HasValue, certificatePair.ActivationDate.Value.ToString("s"), String.Empty)),
                        New XElement(XName.Get("activatedBy", ""), certificatePair.ActivatedBy),
                        New XElement(XName.Get("adminData", ""), certificatePair.AdminCertificate.ToEncryptedBase64String(True)),
                        New XElement(XName.Get("clientData", ""), certificatePair.ClientCertificate.ToEncryptedBase64String(True))
                    )
                )

        End Sub

#End Region

        ''' <summary>
        ''' Gets a CultureInfo object. Null refers to the applications default setting (auto detection).
        ''' </summary>
        Private Function GetCulture(languageId As String) As CultureInfo

            ' DEFAULT_TIMEZONE_ID doubles as the marker for the automatic language, and
            ' GetLanguageId maps Nothing back to it, so the two functions round-trip.
            ' GetCultureInfo throws CultureNotFoundException for an unknown name.
            If languageId = DEFAULT_TIMEZONE_ID Then Return Nothing

            Return CultureInfo.GetCultureInfo(languageId)

        End Function

        ''' <summary>
        ''' Gets a Member ID of a CultureInfo object. Nothing refers to the applications default setting (auto detection).
        ''' </summary>
        Private Function GetLanguageId(language As CultureInfo) As String

            ' Nothing means automatic detection and is stored as the DEFAULT_TIMEZONE_ID marker;
            ' any other culture is stored by its Name, for example "de-CH".
            If language Is Nothing Then Return DEFAULT_TIMEZONE_ID Else Return language.Name

        End Function

        ''' <summary>
        ''' Gets a TimeZoneInfo object. Null refers to the applications default setting (auto detection).
        ''' </summary>
        Private Function GetTimezone(id As String) As TimeZoneInfo

            ' Paired with GetTimezoneId, which writes the same marker for Nothing.
            ' FindSystemTimeZoneById throws TimeZoneNotFoundException when the id is unknown on
            ' this machine.
            If id = DEFAULT_TIMEZONE_ID Then Return Nothing

            Return TimeZoneInfo.FindSystemTimeZoneById(id)

        End Function

        ''' <summary>
        ''' Gets a member id of a TimeZoneInfo object. Nothing refers to the applications default setting (auto detection).
        ''' </summary>
        Private Function GetTimezoneId(timezone As TimeZoneInfo) As String

            ' A null time zone is stored as the DEFAULT_TIMEZONE_ID marker, and any other zone by
            ' its system Id, which GetTimezone can look up again.
            If timezone Is Nothing Then Return DEFAULT_TIMEZONE_ID Else Return timezone.Id

        End Function

        ''' <summary>
        ''' Appends a copy extension to the preferred name.
        ''' </summary>
        Private Overloads Shared Function GetPreferredName(preferredName As String) As String

            ' "Report" becomes "Report (2)", and "Report (2)" becomes "Report (3)", because the
            ' trailing "(2)" is parsed, incremented and removed. "Report (x)" becomes "Report (x)
            ' (2)". A name ending in ")" with no "(" just gets " (2)" appended.
            Dim copySuffixNo As Integer = 2

            If preferredName.EndsWith(")") Then
                Dim bracketBegin As Integer = preferredName.LastIndexOf("("c)

                If bracketBegin > -1 Then
                    If Integer.TryParse(preferredName.Substring(bracketBegin, preferredName.Length - bracketBegin).Trim("("c, ")"c), copySuffixNo) Then
                        copySuffixNo += 1
                        preferredName = preferredName.Remove(bracketBegin, preferredName.Length - bracketBegin)
                    Else
                        ' A failed TryParse sets copySuffixNo to 0, so it has to be reset to 2
                        ' here, or "Report (x)" would get " (0)".
                        copySuffixNo = 2
                    End If
                End If
            End If

            preferredName = $"{preferredName.TrimEnd()} ({copySuffixNo})"

            Return preferredName

        End Function


#Region "Application Management"

        ''' <summary>
        ''' The id, pendingExport and clientSession attributes are required, and publishingDate may
        ''' be absent. Integer.Parse throws if expiredRemarkPublicationOffset is missing, and
        ''' lastUpdate is passed through unparsed. Enum.Parse on exportMethod is case-sensitive.
        ''' </summary>
        Private Function RetrieveFileEndpoint(fileEndpoint As XElement) As FileEndpoint

            ' An absent exportMethod falls back to DeleteCreate and an absent exportTimeout to 5;
            ' prePublishScript, postPublishScript, path, outputFormat and publishedBy are
            ' required, since First throws when they are missing.
            Return New FileEndpoint(
                        New Guid(fileEndpoint.@id),
                        ParseNullableDateTime(fileEndpoint.@publishingDate),
                        [Boolean].Parse(fileEndpoint.@pendingExport),
                        Integer.Parse(fileEndpoint.@clientSession),
                        fileEndpoint.Elements(XName.Get("prePublishScript", "")).First.Value.Trim(),
                        fileEndpoint.Elements(XName.Get("postPublishScript", "")).First.Value.Trim(),
                        fileEndpoint.Elements(XName.Get("path", "")).First.Value.Trim(),
                        If(Not String.IsNullOrEmpty(fileEndpoint.@exportMethod),
                                        DirectCast([Enum].Parse(GetType(Endpoints.FileEndpoint.FilePublishMethod),
                                                     fileEndpoint.@exportMethod), Endpoints.FileEndpoint.FilePublishMethod),
                                        Endpoints.FileEndpoint.FilePublishMethod.DeleteCreate),
                        If(Not String.IsNullOrEmpty(fileEndpoint.@exportTimeout), Integer.Parse(fileEndpoint.@exportTimeout), Endpoints.FileEndpoint.DEFAULT_PUBLISH_TIMEOUT_IN_SECONDS),
                        RetrieveOutputFormat(fileEndpoint.Elements(XName.Get("outputFormat", "")).First),
                        Integer.Parse(fileEndpoint.Elements(XName.Get("expiredRemarkPublicationOffset", "")).Value),
                        fileEndpoint.Elements(XName.Get("publishedBy", "")).First.Value.Trim(),
                        [Boolean].Parse(fileEndpoint.Elements(XName.Get("publishRemarkTags", "")).First.Value),
                        fileEndpoint.@lastUpdate
                    )

        End Function

        ''' <summary>
        ''' There is no export method or timeout here. The target must be an absolute URI, because
        ''' New Uri throws on a relative string, and encryptionMode must name a FluentFTP
        ''' FtpEncryptionMode member. Credentials are optional through FirstOrDefault, and useSSL,
        ''' usePassive and ignoreCertificateErrors are all required.
        ''' </summary>
        Private Function RetrieveFtpEndpoint(ftpEndpoint As XElement) As FtpEndpoint

            Return New FtpEndpoint(
                        New Guid(ftpEndpoint.@id),
                        ParseNullableDateTime(ftpEndpoint.@publishingDate),
                        [Boolean].Parse(ftpEndpoint.@pendingExport),
                        Integer.Parse(ftpEndpoint.@clientSession),
                        ftpEndpoint.Elements(XName.Get("prePublishScript", "")).First.Value.Trim(),
                        ftpEndpoint.Elements(XName.Get("postPublishScript", "")).First.Value.Trim(),
                        New Uri(ftpEndpoint.Elements(XName.Get("target", "")).First.Value.Trim()),
                        [Boolean].Parse(ftpEndpoint.Elements(XName.Get("useSSL", "")).Value.Trim()),
                        [Boolean].Parse(ftpEndpoint.Elements(XName.Get("usePassive", "")).Value.Trim()),
                        [Boolean].Parse(ftpEndpoint.Elements(XName.Get("ignoreCertificateErrors", "")).Value.Trim()),
                        DirectCast([Enum].Parse(GetType(FtpEncryptionMode), ftpEndpoint.Elements(XName.Get("encryptionMode", "")).Value.Trim()), FtpEncryptionMode),
                        RetrieveEndpointCredentials(ftpEndpoint.Elements(XName.Get("credentials", "")).FirstOrDefault),
                        RetrieveOutputFormat(ftpEndpoint.Elements(XName.Get("outputFormat", "")).First),
                        Integer.Parse(ftpEndpoint.Elements(XName.Get("expiredRemarkPublicationOffset", "")).Value),
                        ftpEndpoint.Elements(XName.Get("publishedBy", "")).First.Value.Trim(),
                        [Boolean].Parse(ftpEndpoint.Elements(XName.Get("publishRemarkTags", "")).First.Value),
                        ftpEndpoint.@lastUpdate
                    )

        End Function

#End Region

    End Class

End Namespace
