' Serializes one publish endpoint into an XElement for the XML data provider's store.
' CreateEndpoint picks one branch per concrete endpoint type. Each branch writes the shared
' attributes (id, publishing date, pending flag, client session, last-update stamp) plus its own
' child elements, encrypting secrets with SensitiveDataSecurity.Encrypt first. Every branch leaves
' an empty outputFormat element and assigns the result to the function name. The Select that
' follows reads that element back and fills it according to the endpoint's output format type.
' Unknown endpoint or format types raise NotImplementedException.
Imports System.Diagnostics.CodeAnalysis
Imports System.Threading
Imports System.Xml.Linq
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Remarks
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Core.Models.Events
Imports Task = System.Threading.Tasks.Task

Namespace Data.Xml
    Partial Friend Class XmlDataProvider
        Implements IDataProvider

#Region "CONSTANTS"

        ''' <summary>
        ''' Used as the element name for the default output format inside outputFormat, so the
        ''' stored tag is "default"; changing this value changes the tag written for every endpoint
        ''' that has a default format.
        ''' </summary>
        Private Const DEFAULT_TIMEZONE_ID As String = "default"

#End Region
#Region "ENDPOINT"

        ''' <summary>
        ''' Builds the node in two phases. The type-specific If chain creates the element and stores
        ''' it in the implicit return variable CreateEndpoint, then the Select below adds the
        ''' output-format child to that same element. The finished element is returned detached;
        ''' nothing here attaches it to a document.
        ''' </summary>
        Private Function CreateEndpoint(ByVal publishEndpoint As PublishEndpoint) As XElement
            ' TypeOf also matches derived types, so a class inheriting from a type tested earlier
            ' in this chain would take that earlier branch; the order of the tests matters if such
            ' subclasses exist.
            If TypeOf publishEndpoint Is FileEndpoint Then
                Dim fileEndpoint As FileEndpoint = CType(publishEndpoint, FileEndpoint)
                Dim nodeEndpoint As XElement

                ' publishingDate uses the "s" sortable pattern (year-month-day, a T, then
                ' hours:minutes:seconds, no offset), or an empty string when unset, so the
                ' attribute is always present. Booleans and enums go through ToString, giving
                ' "True"/"False" and enum member names. Only this branch writes exportMethod,
                ' exportTimeout and path.
                nodeEndpoint = New XElement("file",
                                New XAttribute("id", fileEndpoint.ID),
                                New XAttribute("publishingDate", If(fileEndpoint.PublishingDate.HasValue,
                                                            fileEndpoint.PublishingDate.Value.ToString("s"), String.Empty)),
                                New XAttribute("pendingExport", fileEndpoint.PendingPublication.ToString()),
                                New XAttribute("clientSession", fileEndpoint.ClientSession),
                                New XAttribute("exportMethod", fileEndpoint.PublishMethod.ToString()),
                                New XAttribute("exportTimeout", fileEndpoint.PublishTimeout.ToString()),
                                New XAttribute("lastUpdate", XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()),
                                New XElement("path", fileEndpoint.Path),
                                New XElement("prePublishScript", fileEndpoint.PrePublishScript),
                                New XElement("postPublishScript", fileEndpoint.PostPublishScript),
                                New XElement("outputFormat", String.Empty),
                                New XElement("expiredRemarkPublicationOffset", fileEndpoint.ExpiredRemarkPublicationOffset),
                                New XElement("publishedBy", fileEndpoint.PublishedBy),
                                New XElement("publishRemarkTags", fileEndpoint.PublishRemarkTags))

                ' Assigning the function name sets the return value without leaving the function,
                ' so control continues to the output-format Select, which reads CreateEndpoint
                ' back.
                CreateEndpoint = nodeEndpoint
            ElseIf TypeOf publishEndpoint Is FtpEndpoint Then
                Dim ftpEndpoint As FtpEndpoint = CType(publishEndpoint, FtpEndpoint)
                Dim nodeEndpoint As XElement

                ' FTP settings are stored as child elements; the three flags become "True" or
                ' "False" text and encryptionMode the enum member name. lastUpdate is stamped at
                ' serialization time, not taken from the endpoint object.
                nodeEndpoint = New XElement("ftp",
                                New XAttribute("id", ftpEndpoint.ID),
                                New XAttribute("publishingDate", If(ftpEndpoint.PublishingDate.HasValue,
                                                            ftpEndpoint.PublishingDate.Value.ToString("s"), String.Empty)),
                                New XAttribute("pendingExport", ftpEndpoint.PendingPublication.ToString()),
                                New XAttribute("clientSession", ftpEndpoint.ClientSession),
                                New XAttribute("lastUpdate", XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()),
                                New XElement("target", ftpEndpoint.Target),
                                New XElement("useSSL", ftpEndpoint.UseSSL.ToString()),
                                New XElement("usePassive", ftpEndpoint.UsePassive.ToString()),
                                New XElement("ignoreCertificateErrors", ftpEndpoint.IgnoreCertificateErrors.ToString()),
                                New XElement("encryptionMode", ftpEndpoint.EncryptionMode.ToString()),
                                New XElement("prePublishScript", ftpEndpoint.PrePublishScript),
                                New XElement("postPublishScript", ftpEndpoint.PostPublishScript),
                                New XElement("outputFormat", String.Empty),
                                New XElement("expiredRemarkPublicationOffset", ftpEndpoint.ExpiredRemarkPublicationOffset),
                                New XElement("publishedBy", ftpEndpoint.PublishedBy),
                                New XElement("publishRemarkTags", ftpEndpoint.PublishRemarkTags))

                ' Without credentials no credentials element is written at all, rather than empty
                ' username and password children.
                If ftpEndpoint.Credentials IsNot Nothing Then
                    ' The password is taken from PasswordEncrypted as that property supplies it;
                    ' unlike the cloud secrets below, it is not passed through
                    ' SensitiveDataSecurity.Encrypt here.
                    nodeEndpoint.Add(New XElement("credentials", New XElement("username", ftpEndpoint.Credentials.Username),
                                                                 New XElement("password", ftpEndpoint.Credentials.PasswordEncrypted)))
                End If

                CreateEndpoint = nodeEndpoint
            ElseIf TypeOf publishEndpoint Is WebDavEndpoint Then
                Dim webDavEndpoint As WebDavEndpoint = CType(publishEndpoint, WebDavEndpoint)
                Dim nodeEndpoint As XElement

                ' WebDAV stores only the target and the common script and publication fields; its
                ' credentials are added conditionally below.
                nodeEndpoint = New XElement("webdav",
                                New XAttribute("id", webDavEndpoint.ID),
                                New XAttribute("publishingDate", If(webDavEndpoint.PublishingDate.HasValue,
                                                            webDavEndpoint.PublishingDate.Value.ToString("s"), String.Empty)),
                                New XAttribute("pendingExport", webDavEndpoint.PendingPublication.ToString()),
                                New XAttribute("clientSession", webDavEndpoint.ClientSession),
                                New XAttribute("lastUpdate", XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()),
                                New XElement("target", webDavEndpoint.Target),
                                New XElement("prePublishScript", webDavEndpoint.PrePublishScript),
                                New XElement("postPublishScript", webDavEndpoint.PostPublishScript),
                                New XElement("outputFormat", String.Empty),
                                New XElement("expiredRemarkPublicationOffset", webDavEndpoint.ExpiredRemarkPublicationOffset),
                                New XElement("publishedBy", webDavEndpoint.PublishedBy),
                                New XElement("publishRemarkTags", webDavEndpoint.PublishRemarkTags))

                ' WebDAV credentials take one of three shapes: absent, an empty
                ' useDefaultCredentials marker, or a username plus password pair.
                If webDavEndpoint.Credentials IsNot Nothing Then
                    If webDavEndpoint.Credentials.UseDefaultCredentials = True Then
                        ' With default credentials the marker carries no value, and any Username
                        ' or PasswordEncrypted on the object is not written.
                        nodeEndpoint.Add(New XElement("credentials", New XElement("useDefaultCredentials")))
                    Else
                        nodeEndpoint.Add(New XElement("credentials", New XElement("username", webDavEndpoint.Credentials.Username),
                                                                     New XElement("password", webDavEndpoint.Credentials.PasswordEncrypted)))

                    End If
                End If

                CreateEndpoint = nodeEndpoint
            ElseIf TypeOf publishEndpoint Is FirebaseRealtimeDatabaseEndpoint Then
                Dim firebaseRealtimeDatabaseEndpoint As FirebaseRealtimeDatabaseEndpoint = CType(publishEndpoint, FirebaseRealtimeDatabaseEndpoint)
                Dim nodeEndpoint As XElement

                ' The apiKey, the service account privateKey and the sharedKey are encrypted
                ' before storage, while target, projectId, appId and the service account email
                ' stay plain text. ServiceAccount and SharedKey are dereferenced directly, so both
                ' must be non-Nothing when this runs.
                nodeEndpoint = New XElement("firebaseRealtimeDatabase",
                                New XAttribute("id", firebaseRealtimeDatabaseEndpoint.ID),
                                New XAttribute("publishingDate", If(firebaseRealtimeDatabaseEndpoint.PublishingDate.HasValue,
                                                            firebaseRealtimeDatabaseEndpoint.PublishingDate.Value.ToString("s"), String.Empty)),
                                New XAttribute("pendingExport", firebaseRealtimeDatabaseEndpoint.PendingPublication.ToString()),
                                New XAttribute("clientSession", firebaseRealtimeDatabaseEndpoint.ClientSession),
                                New XAttribute("lastUpdate", XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()),
                                New XElement("target", firebaseRealtimeDatabaseEndpoint.Target),
                                New XElement("projectId", firebaseRealtimeDatabaseEndpoint.ProjectId),
                                New XElement("appId", firebaseRealtimeDatabaseEndpoint.AppId),
                                New XElement("apiKey", SensitiveDataSecurity.Encrypt(firebaseRealtimeDatabaseEndpoint.ApiKey, False, Base64Type.Standard)),
                                New XElement("serviceAccount", New XElement("email", firebaseRealtimeDatabaseEndpoint.ServiceAccount.Email),
                                                               New XElement("privateKey", SensitiveDataSecurity.Encrypt(firebaseRealtimeDatabaseEndpoint.ServiceAccount.PrivateKey, False, Base64Type.Standard))),
                                New XElement("sharedKey", SensitiveDataSecurity.Encrypt(firebaseRealtimeDatabaseEndpoint.SharedKey.Value, False, Base64Type.Standard)),
                                New XElement("prePublishScript", firebaseRealtimeDatabaseEndpoint.PrePublishScript),
                                New XElement("postPublishScript", firebaseRealtimeDatabaseEndpoint.PostPublishScript),
                                New XElement("outputFormat", String.Empty),
                                New XElement("expiredRemarkPublicationOffset", firebaseRealtimeDatabaseEndpoint.ExpiredRemarkPublicationOffset),
                                New XElement("publishedBy", firebaseRealtimeDatabaseEndpoint.PublishedBy))

                CreateEndpoint = nodeEndpoint
            ElseIf TypeOf publishEndpoint Is AzureBlobStorageEndpoint Then
                Dim azureBlobStorageEndpoint As AzureBlobStorageEndpoint = CType(publishEndpoint, AzureBlobStorageEndpoint)
                Dim nodeEndpoint As XElement

                ' Both SAS tokens and the shared key are read through .Value and encrypted before
                ' storage, so AdminSasToken, ClientSasToken and SharedKey must be non-Nothing
                ' here. The container URL and remarks file name are stored as plain text.
                nodeEndpoint = New XElement("azureBlobStorage",
                                New XAttribute("id", azureBlobStorageEndpoint.ID),
                                New XAttribute("publishingDate", If(azureBlobStorageEndpoint.PublishingDate.HasValue,
                                                            azureBlobStorageEndpoint.PublishingDate.Value.ToString("s"), String.Empty)),
                                New XAttribute("pendingExport", azureBlobStorageEndpoint.PendingPublication.ToString()),
                                New XAttribute("clientSession", azureBlobStorageEndpoint.ClientSession),
                                New XAttribute("lastUpdate", XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()),
                                New XElement("azureStorageContainerUrl", azureBlobStorageEndpoint.AzureStorageContainerUrl),
                                New XElement("remarksFileName", azureBlobStorageEndpoint.RemarksFileName),
                                New XElement("adminSasToken", SensitiveDataSecurity.Encrypt(azureBlobStorageEndpoint.AdminSasToken.Value, False, Base64Type.Standard)),
                                New XElement("clientSasToken", SensitiveDataSecurity.Encrypt(azureBlobStorageEndpoint.ClientSasToken.Value, False, Base64Type.Standard)),
                                New XElement("sharedKey", SensitiveDataSecurity.Encrypt(azureBlobStorageEndpoint.SharedKey.Value, False, Base64Type.Standard)),
                                New XElement("prePublishScript", azureBlobStorageEndpoint.PrePublishScript),
                                New XElement("postPublishScript", azureBlobStorageEndpoint.PostPublishScript),
                                New XElement("outputFormat", String.Empty),
                                New XElement("expiredRemarkPublicationOffset", azureBlobStorageEndpoint.ExpiredRemarkPublicationOffset),
                                New XElement("publishedBy", azureBlobStorageEndpoint.PublishedBy))

                CreateEndpoint = nodeEndpoint
            ElseIf TypeOf publishEndpoint Is MongoDbAtlasEndpoint Then
                Dim mongoDbAtlasEndpoint As MongoDbAtlasEndpoint = CType(publishEndpoint, MongoDbAtlasEndpoint)
                Dim nodeEndpoint As XElement

                ' MongoDB Atlas keeps its Data API URL, application id, data source, database name
                ' and client SDK URL in plain text, and encrypts both API keys and the shared key.
                nodeEndpoint = New XElement("mongoDbAtlas",
                                New XAttribute("id", mongoDbAtlasEndpoint.ID),
                                New XAttribute("publishingDate", If(mongoDbAtlasEndpoint.PublishingDate.HasValue,
                                                            mongoDbAtlasEndpoint.PublishingDate.Value.ToString("s"), String.Empty)),
                                New XAttribute("pendingExport", mongoDbAtlasEndpoint.PendingPublication.ToString()),
                                New XAttribute("clientSession", mongoDbAtlasEndpoint.ClientSession),
                                New XAttribute("lastUpdate", XmlRemarkDataProcessor.GenerateLastUpdateTimestamp()),
                                New XElement("dataApiUrl", mongoDbAtlasEndpoint.DataApiUrl),
                                New XElement("applicationId", mongoDbAtlasEndpoint.ApplicationId),
                                New XElement("dataSource", mongoDbAtlasEndpoint.DataSource),
                                New XElement("databaseName", mongoDbAtlasEndpoint.DatabaseName),
                                New XElement("adminApiKey", SensitiveDataSecurity.Encrypt(mongoDbAtlasEndpoint.AdminApiKey.Value, False, Base64Type.Standard)),
                                New XElement("clientApiKey", SensitiveDataSecurity.Encrypt(mongoDbAtlasEndpoint.ClientApiKey.Value, False, Base64Type.Standard)),
                                New XElement("clientSdkBaseUrl", mongoDbAtlasEndpoint.ClientSdkBaseUrl),
                                New XElement("sharedKey", SensitiveDataSecurity.Encrypt(mongoDbAtlasEndpoint.SharedKey.Value, False, Base64Type.Standard)),
                                New XElement("prePublishScript", mongoDbAtlasEndpoint.PrePublishScript),
                                New XElement("postPublishScript", mongoDbAtlasEndpoint.PostPublishScript),
                                New XElement("outputFormat", String.Empty),
                                New XElement("expiredRemarkPublicationOffset", mongoDbAtlasEndpoint.ExpiredRemarkPublicationOffset),
                                New XElement("publishedBy", mongoDbAtlasEndpoint.PublishedBy))

                ' The node built by CreateProxySettingsNode from ClientProxySettings is appended
                ' last, after publishedBy; only this branch adds a proxy node.
                nodeEndpoint.Add(CreateProxySettingsNode(mongoDbAtlasEndpoint.ClientProxySettings))

                CreateEndpoint = nodeEndpoint
            Else
                ' Any other endpoint type stops serialization here, with the code string as the
                ' message, before the output-format step runs.
                Throw New NotImplementedException("55F7")
            End If

            'Create the output format node            
            Select Case publishEndpoint.OutputFormat.Type
                ' Element("outputFormat") would return Nothing if a branch above had not added
                ' that child, and the Add call would then throw. Each branch adds it empty, so the
                ' format node written here becomes its only content.
                Case OutputFormatType.Default
                    ' The format object is converted to the concrete class matching Type; for the
                    ' default format only EncryptionOption is stored, as its enum member name.
                    Dim outputFormat As OutputFormatDefault = publishEndpoint.OutputFormat.OfType(Of OutputFormatDefault)

                    ' Because the element name comes from DEFAULT_TIMEZONE_ID, a default format is
                    ' written as outputFormat/default/encryptionOption.
                    CreateEndpoint.Element("outputFormat").Add(New XElement(DEFAULT_TIMEZONE_ID,
                                                                            New XElement("encryptionOption", outputFormat.EncryptionOption.ToString())))

                Case OutputFormatType.Web
                    Dim outputFormat As OutputFormatWeb = publishEndpoint.OutputFormat.OfType(Of OutputFormatWeb)

                    ' A web format stores WithWebClient as "True" or "False" under
                    ' outputFormat/web/withWebClient.
                    CreateEndpoint.Element("outputFormat").Add(New XElement("web",
                                                                            New XElement("withWebClient", outputFormat.WithWebClient.ToString())))

                Case Else
                    ' Any other format type throws after the endpoint element was built, so the
                    ' partly built node never reaches the caller.
                    Throw New NotImplementedException("D4A2")
            End Select

        End Function


#End Region

    End Class

End Namespace
