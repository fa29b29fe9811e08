' Publishes a remark group as one document in a MongoDB Atlas collection, keyed by the group's ID,
' through a Data API client built once in the constructor. PublishDefault and PublishRestart
' follow the same sequence: build a DefaultXmlFile, run the endpoint's pre-publish script, turn
' the file into a string with GetXmlFileContent, Base64-encode and upload it through
' UpdateRemarksData, then run the post-publish script. Publish or restart state is recorded in the
' data provider, the endpoint and the in-memory objects only after the upload succeeds. Only the
' Default output format is handled, and mobile, standalone and preview publishing throw.
Imports System.IO
Imports System.Text
Imports System.Security.Principal
Imports RestSharp
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security

Namespace Publish.Xml

    Public Class MongoDbAtlasPublish
        Implements IPublish

        Private ReadOnly _endpoint As MongoDbAtlasEndpoint
        ''' <summary>
        ''' Created once per instance with the endpoint's settings and the proxy in effect at
        ''' construction, so a later proxy change does not reach this client.
        ''' </summary>
        Private ReadOnly _mongoDbAtlasClient As MongoDbAtlasClient

        Public Sub New(endpoint As MongoDbAtlasEndpoint)
            If endpoint Is Nothing Then
                Throw New ArgumentNullException("endpoint")
            End If

            Me._endpoint = endpoint
            ' The collection name comes from a shared constant rather than from the endpoint
            ' instance, so per endpoint only the URL, data source, database and key vary.
            Me._mongoDbAtlasClient = New MongoDbAtlasClient(
                Me._endpoint.DataApiUrl,
                Me._endpoint.DataSource,
                Me._endpoint.DatabaseName,
                MongoDbAtlasEndpoint.COLLECTION_NAME,
                Me._endpoint.AdminApiKey) With {.Proxy = ProxySettings.GetCurrentProxy()}
        End Sub

        Public Sub PublishDefault(remarkGroup As RemarkGroup, remarks As List(Of Remark)) Implements IPublish.PublishDefault

            If remarkGroup Is Nothing Then Throw New ArgumentNullException("remarkGroup")
            If remarks Is Nothing Then Throw New ArgumentNullException("remarks")
            ' This check runs before the licence is read or any script runs, so an unsupported
            ' format leaves the remote document untouched.
            If Me._endpoint.OutputFormat.Type <> OutputFormatType.Default Then Throw New NotImplementedException("CF32")

            Dim licence As Licence = Licence.GetLicence(Licence.ProductType.DesktopClients)

            Dim outputFormat As OutputFormatDefault = Me._endpoint.OutputFormat.OfType(Of OutputFormatDefault)()
            ' Keeps enabled remarks whose current end time is not after the licence expiry. A
            ' remark ending exactly at expiry stays, while one ending a day later is left out of
            ' the uploaded file.
            Dim usedRemarks As List(Of Remark) = (From r As Remark In remarks
                                                 Where r.Enabled() = True _
                                                 AndAlso Not r.CurrentEndTime > licence.ExpiryDate).ToList()
            Dim xmlFile As DefaultXmlFile = Me.CreateDefaultXmlFile(licence, remarkGroup, usedRemarks)

            Me.ExecuteScript(Me._endpoint.PrePublishScript)

            Dim remarksFileContent As String = Me.GetXmlFileContent(xmlFile, outputFormat.EncryptionOption)

            ' A failed upload throws here, so the post-publish script and all of the published
            ' marks below are skipped.
            MongoDbAtlasClient.ThrowIfUnsuccessfulResponse(Me.UpdateRemarksData(remarkGroup.ID, remarksFileContent), "DE06", Nothing)

            Me.ExecuteScript(Me._endpoint.PostPublishScript)

            Dim timestamp As Date = Date.Now
            Dim user As String = WindowsIdentity.GetCurrent().Name

            ' The full remarks list is marked, including remarks that were filtered out of the
            ' uploaded file. Both provider calls share one timestamp.
            Data.Provider.GetCurrentProvider().MarkRemarksAsPublished(remarkGroup, remarks, timestamp)
            Data.Provider.GetCurrentProvider().MarkEndPointAsPublished(remarkGroup, Me._endpoint, user, timestamp)

            For Each remark As Remark In remarks
                remark.MarkAsPublished()
            Next
            remarkGroup.MarkAsPublished(Me._endpoint)
        End Sub

        Public Sub PublishMobile(remarkGroup As MobileRemarkGroup, remarks As List(Of MobileRemark)) Implements IPublish.PublishMobile
            Throw New NotImplementedException()
        End Sub

        Public Sub PublishRestart(remarkGroup As RemarkGroup) Implements IPublish.PublishRestart
            If remarkGroup Is Nothing Then Throw New ArgumentNullException("remarkGroup")
            If Me._endpoint.OutputFormat.Type() <> OutputFormatType.Default Then
                Throw New NotSupportedException("854A")
            End If

            Dim licence As Licence = Licence.GetLicence(Licence.ProductType.DesktopClients)

            Me.ExecuteScript(Me._endpoint.PrePublishScript)

            ' Reads the stored document for this group so its existing remarks are kept and only
            ' the restart timestamp changes.
            Dim remarksResponse As IRestResponse(Of GetMongoDbAtlasDocumentResponse(Of GetMongoDbAtlasRemarksReponse)) = Me._mongoDbAtlasClient.GetDocument(Of GetMongoDbAtlasRemarksReponse)(remarkGroup.ID.ToString())
            ' A failed fetch is thrown, so it never replaces the stored remarks with none.
            MongoDbAtlasClient.ThrowIfUnsuccessfulResponse(remarksResponse, "B5B6")

            Dim xmlFile As DefaultXmlFile
            ' An empty body starts from a file with no remarks.
            If remarksResponse.StatusCode.IsSuccessStatusCode() AndAlso remarksResponse.Data IsNot Nothing Then
                xmlFile = New DefaultXmlFile(licence, remarkGroup)

                ' The stored Remarks field is Base64 of UTF-8 XML, the reverse of
                ' UpdateRemarksData. It is loaded with the endpoint's shared key, the same key
                ' GetXmlFileContent saves with.
                xmlFile.Load(Encoding.UTF8.GetString(Convert.FromBase64String(remarksResponse.Data.Document.Remarks)), remarkGroup, Me._endpoint.SharedKey)
            Else
                xmlFile = Me.CreateDefaultXmlFile(licence, remarkGroup, New List(Of Remark)())
            End If

            ' Sets the restart counter one past the endpoint's session, e.g. ClientSession 7 gives
            ' 8. The endpoint adopts 8 only after the upload and post-script succeed.
            xmlFile.LastRestartTimestamp = Me._endpoint.ClientSession + 1

            Dim remarksFileContent As String = Me.GetXmlFileContent(xmlFile, Me._endpoint.OutputFormat.OfType(Of OutputFormatDefault)().EncryptionOption)

            MongoDbAtlasClient.ThrowIfUnsuccessfulResponse(Me.UpdateRemarksData(remarkGroup.ID, remarksFileContent), "6765", Nothing)

            Me.ExecuteScript(Me._endpoint.PostPublishScript())

            Me._endpoint.ClientSession = xmlFile.LastRestartTimestamp
            remarkGroup.MarkAsRestarted(Me._endpoint)
        End Sub

        Public Sub PublishStandalone(remark As StandaloneRemark) Implements IPublish.PublishStandalone
            Throw New NotImplementedException()
        End Sub

        Public Sub CreatePreview(remark As RemarkBase) Implements IPublish.CreatePreview
            Throw New NotImplementedException()
        End Sub

        ''' <summary>
        ''' A Nothing script is rejected here rather than passed on. The method is overridable so
        ''' subclasses can replace how scripts are executed.
        ''' </summary>
        Protected Overridable Sub ExecuteScript(script As String)
            If script Is Nothing Then Throw New ArgumentNullException("script")
            Helper.ExecuteScript(script, New KeyValuePair(Of String, String)() {})
        End Sub

        Private Function UpdateRemarksData(remarkGroupId As Guid, remarksFileContent As String) As IRestResponse
            If String.IsNullOrWhiteSpace(remarksFileContent) Then Throw New ArgumentException($"'{NameOf(remarksFileContent)}' cannot be null or whitespace.", NameOf(remarksFileContent))

            ' For example, content "ab" becomes UTF-8 bytes 0x61 0x62 and then "YWI=", which
            ' PublishRestart decodes the same way.
            Dim remarksFileContentBase64 As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(remarksFileContent))

            Return Me._mongoDbAtlasClient.UpdateDocument(remarkGroupId.ToString(), remarksFileContentBase64, True)
        End Function

        Private Function CreateDefaultXmlFile(licence As Licence, remarkGroup As RemarkGroup, remarks As List(Of Remark)) As DefaultXmlFile
            If licence Is Nothing Then Throw New ArgumentNullException("licence")
            If remarkGroup Is Nothing Then Throw New ArgumentNullException("remarkGroup")
            If remarks Is Nothing Then Throw New ArgumentNullException("remarks")
            Return New DefaultXmlFile(licence,
                                      Me._endpoint.ClientSession(),
                                      remarkGroup.SyncInterval,
                                      remarkGroup.Shutdown(),
                                      remarkGroup,
                                      remarks)
        End Function

        Private Function GetXmlFileContent(xmlFile As XmlFileBase, encryptionOption As EncryptionOption) As String
            If xmlFile Is Nothing Then Throw New ArgumentNullException("xmlFile")

            ' The reader and writer share one memory stream. Save writes into it, the position is
            ' rewound to 0, and the reader returns everything written as a string.
            Using memoryStream = New MemoryStream()
                Using remarksFileContentStreamReader = New StreamReader(memoryStream)
                    xmlFile.Save(New StreamWriter(memoryStream, Encoding.UTF8), encryptionOption, False, Me._endpoint.SharedKey())

                    memoryStream.Position = 0

                    Return remarksFileContentStreamReader.ReadToEnd()
                End Using
            End Using
        End Function

    End Class

End Namespace
