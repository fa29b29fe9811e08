' Holds the settings of a publication target in an Azure blob storage container: container URL,
' remarks file name, admin and client SAS tokens, and a shared key. The factory goes through the
' private constructor, which marks the object new, and then applies defaults. The full constructor
' restores a stored endpoint and marks it loaded, and every settable property marks it modified.
' The remarks file URL is derived from the container URL and the escaped file name, and it drives
' search and Content. The connectivity test creates, reads and deletes a temporary blob with both
' tokens, and the export packs client-side values into an encrypted JSON token.
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Security
Imports Newtonsoft.Json.Linq
Imports RestSharp

Namespace Endpoints
    Public Class AzureBlobStorageEndpoint
        Inherits PublishEndpoint

        Private _azureStorageContainerUrl As Uri

        Private _remarksFileName As String

        Private _adminSasToken As SecureString

        Private _clientSasToken As SecureString

        Private _sharedKey As SecureString

#Region " Constructors "
#Region " Public "
        ''' <summary>
        ''' Restores an existing endpoint. The remark-tags flag is always passed as False for this
        ''' type.
        ''' </summary>
        Public Sub New(ByVal id As Guid,
                       ByVal publishingDate As Date?,
                       ByVal pendingPublication As Boolean,
                       ByVal clientSession As Integer,
                       ByVal outputFormat As OutputFormat,
                       ByVal prePublishScript As String,
                       ByVal postPublishScript As String,
                       ByVal azureStorageContainerUrl As Uri,
                       ByVal remarksFileName As String,
                       ByVal adminSasToken As SecureString,
                       ByVal clientSasToken As SecureString,
                       ByVal expiredRemarkPublicationOffset As Integer,
                       ByVal publishedBy As String,
                       ByVal sharedKey As SecureString,
                       ByVal lastUpdate As String)
            MyBase.New(id, publishingDate, pendingPublication, clientSession, outputFormat,
                       prePublishScript, postPublishScript, expiredRemarkPublicationOffset, publishedBy, False, lastUpdate)

            ' Backing fields are assigned directly instead of through the properties, so no
            ' modified mark is raised before MarkAsLoaded runs last.
            _azureStorageContainerUrl = azureStorageContainerUrl
            _remarksFileName = remarksFileName
            _adminSasToken = adminSasToken
            _clientSasToken = clientSasToken
            _sharedKey = sharedKey

            MarkAsLoaded()
        End Sub

        ''' <summary>
        ''' Creates a new instance of an new, preconfigured <see cref="AzureBlobStorageEndpoint"/>.
        ''' </summary>
        ''' <param name="id">The ID of the <see cref="PublishEndpoint"/>.</param>
        ''' <param name="sharedKey">The <see cref="SecureString"/> to use as shared key for encrypting sensitive data.</param>
        Public Shared Function CreateAzureBlobStorageEndpoint(ByVal id As Guid, ByVal sharedKey As SecureString) As AzureBlobStorageEndpoint
            ' The private constructor has already marked the instance new when the base defaults
            ' are applied here.
            Dim p As New AzureBlobStorageEndpoint(id, sharedKey)
            p.SetDefaultValues()

            Return p
        End Function


#End Region

#Region " Protected "
#End Region

#Region " Private "
        ''' <summary>
        ''' Creates a new instance of an new, preconfigured <see cref="AzureBlobStorageEndpoint"/>.
        ''' </summary>
        ''' <param name="id">The ID of the <see cref="PublishEndpoint"/>.</param>
        ''' <param name="sharedKey">The <see cref="SecureString"/> to use as shared key for encrypting sensitive data.</param>
        Private Sub New(ByVal id As Guid, ByVal sharedKey As SecureString)
            MyBase.New(id)
            MarkAsNew()

            _sharedKey = sharedKey
        End Sub
#End Region
#End Region

#Region " Properties "
#Region " Public "
        Public Property AzureStorageContainerUrl As Uri
            Get
                Return _azureStorageContainerUrl
            End Get
            Set(value As Uri)
                _azureStorageContainerUrl = value
                MarkAsModified()
            End Set
        End Property

        Public Property RemarksFileName As String
            Get
                Return _remarksFileName
            End Get
            Set(value As String)
                _remarksFileName = value
                MarkAsModified()
            End Set
        End Property

        Public ReadOnly Property RemarksFileUrl As Uri
            Get
                ' Returns Nothing when either part is missing, which makes MatchesSearch return
                ' False and Content return Nothing. An empty file name is not Nothing and still
                ' builds a URL.
                If AzureStorageContainerUrl Is Nothing OrElse RemarksFileName Is Nothing Then
                    Return Nothing
                End If

                ' The file name is escaped before it is joined to the container URL; for example,
                ' "my remarks.xml" becomes "my%20remarks.xml".
                Return New Uri(Helper.CombineUriParts(AzureStorageContainerUrl.ToString(), Uri.EscapeDataString(RemarksFileName)))
            End Get
        End Property

        Public Property AdminSasToken As SecureString
            Get
                Return _adminSasToken
            End Get
            Set(value As SecureString)
                _adminSasToken = value
                MarkAsModified()
            End Set
        End Property

        Public Property ClientSasToken As SecureString
            Get
                Return _clientSasToken
            End Get
            Set(value As SecureString)
                _clientSasToken = value
                MarkAsModified()
            End Set
        End Property

        Public ReadOnly Property SharedKey As SecureString
            Get
                Return _sharedKey
            End Get
        End Property

#End Region

#Region " Protected "
#End Region

#Region " Private "
#End Region
#End Region

#Region " Methods "
#Region " Public "
        ''' <inheritdoc />
        Public Overrides Function MatchesSearch(ByVal pattern As String) As Boolean
            ' The pattern is matched case-insensitively against the full remarks file URL, not
            ' against the separate container and file name.
            Return RemarksFileUrl IsNot Nothing AndAlso Me.RemarksFileUrl.ToString().ContainsIgnoringCase(pattern)
        End Function

        Public Overrides Function Equals(ByVal endpoint As PublishEndpoint) As Boolean

            Dim storageEndpoint = TryCast(endpoint, AzureBlobStorageEndpoint)
            ' Two endpoints are equal only when the other is also a blob storage endpoint and the
            ' base fields and every storage-specific value match. Object.Equals treats two Nothing
            ' values as equal.
            If (storageEndpoint IsNot Nothing _
                    AndAlso MyBase.Equals(endpoint) _
                    AndAlso Object.Equals(storageEndpoint.AzureStorageContainerUrl, AzureStorageContainerUrl) _
                    AndAlso String.Equals(storageEndpoint.RemarksFileName, RemarksFileName) _
                    AndAlso Object.Equals(storageEndpoint.AdminSasToken, AdminSasToken) _
                    AndAlso Object.Equals(storageEndpoint.ClientSasToken, ClientSasToken) _
                    AndAlso Object.Equals(storageEndpoint.SharedKey, SharedKey)) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Clone() As PublishEndpoint
            ' Only the output format is cloned; the URL, tokens and shared key references are
            ' passed on unchanged. Because the loaded constructor is used, the clone starts in the
            ' loaded state.
            Return New AzureBlobStorageEndpoint(Me.ID, Me.PublishingDate, Me.PendingPublication, Me.ClientSession,
                      Me.OutputFormat.Clone(), Me.PrePublishScript, Me.PostPublishScript,
                      Me.AzureStorageContainerUrl, Me.RemarksFileName, Me.AdminSasToken, Me.ClientSasToken,
                      Me.ExpiredRemarkPublicationOffset, Me.PublishedBy, Me.SharedKey, Me.LastUpdate)
        End Function

        Public Overrides Function Content() As String
            ' Returns Nothing when RemarksFileUrl cannot be built.
            Return Me.RemarksFileUrl?.ToString()
        End Function

        ''' <summary>
        ''' Creates a encrypted token containing the export settings to be used by the value-added client.
        ''' </summary>
        ''' <param name="azureStorageContainerUrl">The Url to the Azure container to upload the file with the converted remarks to.</param>
        ''' <param name="remarksFileName">The name of the file including its extension containing the converted remarks.</param>
        ''' <param name="clientSasToken">The SAS token for the value-added client.</param>
        ''' <param name="sharedKey">The <see cref="SecureString"/> to use as shared key for encrypting sensitive data.</param>
        Public Shared Function CreateEncryptedClientExportSettings(ByVal azureStorageContainerUrl As Uri, ByVal remarksFileName As String,
                                                                   ByVal clientSasToken As SecureString, ByVal sharedKey As SecureString) As String
            ' All arguments are checked before any secret value is read or encrypted.
            If azureStorageContainerUrl Is Nothing Then Throw New ArgumentNullException(NameOf(azureStorageContainerUrl))
            If String.IsNullOrWhiteSpace(remarksFileName) Then Throw New ArgumentException($"'{NameOf(remarksFileName)}' cannot be null or whitespace.", NameOf(remarksFileName))
            If clientSasToken Is Nothing Then Throw New ArgumentNullException(NameOf(clientSasToken))
            If sharedKey Is Nothing Then Throw New ArgumentNullException(NameOf(sharedKey))

            ' The anonymous type's member names become the JSON keys, so renaming them changes the
            ' token's format. The SAS token and shared key enter the JSON as plain values and are
            ' protected only by the encryption that follows.
            Dim dto = New With {
                .azureStorageContainerUrl = azureStorageContainerUrl,
                .remarksFileName = remarksFileName,
                .clientSasToken = clientSasToken.Value,
                .sharedKey = sharedKey.Value
            }
            Dim jSettings = JObject.FromObject(dto).ToString()
            ' Base64Type.Url selects the URL-friendly Base64 form of the encrypted token.
            Return SensitiveDataSecurity.Encrypt(jSettings, True, Base64Type.Url)
        End Function

        ''' <summary>
        ''' Performs a system connectivity test.
        ''' </summary>
        ''' <returns>A result indicating whether the necessary tasks to work with the database work.</returns>
        Public Function ExecuteEndpointConfigurationTest() As Result(Of AzureStorageConfigurationTestFailedReason)

            ' A fresh GUID gives each test run its own blob name under the connectiontests prefix,
            ' so runs do not overwrite each other's file.
            Dim tempFilePath = $"connectiontests/{Guid.NewGuid()}.tmp"
            Dim failedReason As AzureStorageConfigurationTestFailedReason
            ' Both clients use the same current proxy, so the test checks the two tokens over the
            ' same network path.
            Dim webProxy = ProxySettings.GetCurrentProxy()
            Dim adminClient = New AzureBlobStorageClient(AzureStorageContainerUrl, AdminSasToken) With {.Proxy = webProxy}
            Dim clientClient = New AzureBlobStorageClient(AzureStorageContainerUrl, ClientSasToken) With {.Proxy = webProxy}

            Try
                ' failedReason is updated before each step, so the catch block reports the step
                ' whose call threw.
                failedReason = AzureStorageConfigurationTestFailedReason.FileNotAdded
                ' The admin token must be able to create an empty blob. Each step passes its own
                ' source ID, so a failure can be traced to its step.
                AzureBlobStorageClient.ThrowIfUnsuccessfulResponse(adminClient.CreateBlob(tempFilePath, String.Empty, DataFormat.Xml), "B919")

                failedReason = AzureStorageConfigurationTestFailedReason.FileNotRetrieved
                ' The client token must be able to read both the blob's attributes and its
                ' content; both reads report FileNotRetrieved.
                AzureBlobStorageClient.ThrowIfUnsuccessfulResponse(clientClient.GetBlobAttributes(tempFilePath), "E74E")

                failedReason = AzureStorageConfigurationTestFailedReason.FileNotRetrieved
                AzureBlobStorageClient.ThrowIfUnsuccessfulResponse(clientClient.GetBlob(tempFilePath), "825F")

                failedReason = AzureStorageConfigurationTestFailedReason.FileNotDeleted
                ' This is reached only when both reads succeed; an earlier failure returns before
                ' the delete runs.
                AzureBlobStorageClient.ThrowIfUnsuccessfulResponse(adminClient.DeleteBlob(tempFilePath), "2619")

                ' On success the result carries FileNotAdded as its reason and Nothing as its
                ' exception.
                Return New Result(Of AzureStorageConfigurationTestFailedReason)(True, AzureStorageConfigurationTestFailedReason.FileNotAdded, Nothing)
            Catch ex As AzureBlobStorageException
                Return New Result(Of AzureStorageConfigurationTestFailedReason)(False, failedReason, ex)
            End Try
        End Function
#End Region

#Region " Protected "
#End Region

#Region " Private "
        ''' <summary>
        ''' Sets the default values for this specific <see cref="PublishEndpoint"/>.
        ''' </summary>
        Private Overloads Sub SetDefaultValues()
            ' No storage-specific defaults are set; only the base defaults are applied.
            MyBase.SetDefaultValues()
        End Sub
#End Region
#End Region
    End Class
End Namespace
