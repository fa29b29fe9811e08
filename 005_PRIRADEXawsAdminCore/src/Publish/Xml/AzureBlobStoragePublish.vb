' Publishes a desktop remark group by storing its remarks XML file as a blob in an Azure storage
' container. The client is built from the endpoint's container URL and admin SAS token, and it
' uses the current proxy. PublishDefault and PublishRestart follow the same order: run the
' pre-publish script, write the XML to a memory stream and upload it, run the post-publish script,
' then record the result. Each upload response goes through ThrowIfUnsuccessfulResponse before any
' later step runs. The mobile, standalone and preview operations throw NotImplementedException.
Imports System.IO
Imports System.Security.Principal
Imports System.Text
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports RestSharp

Namespace Publish.Xml
    Public Class AzureBlobStoragePublish
        Implements IPublish

        Private ReadOnly _endpoint As AzureBlobStorageEndpoint
        Private ReadOnly _azureStorageClient As AzureBlobStorageClient

        Public Sub New([endpoint] As AzureBlobStorageEndpoint)
            If [endpoint] Is Nothing Then Throw New ArgumentNullException("endpoint")

            _endpoint = [endpoint]
            _azureStorageClient = New AzureBlobStorageClient(_endpoint.AzureStorageContainerUrl, _endpoint.AdminSasToken) With
                                    {
                                        .Proxy = ProxySettings.GetCurrentProxy()
                                    }
        End Sub

        Public Sub PublishDefault(remarkGroup As RemarkGroup, remarks As List(Of Remark)) Implements IPublish.PublishDefault
            If remarkGroup Is Nothing Then Throw New ArgumentNullException("remarkGroup")
            If remarks Is Nothing Then Throw New ArgumentNullException("remarks")
            ' Only the default output format is handled; any other format throws before a script
            ' runs or anything is uploaded.
            If _endpoint.OutputFormat.Type <> OutputFormatType.Default Then Throw New NotImplementedException("10DE")

            Dim licence As Security.Licence = Security.Licence.GetLicence(Security.Licence.ProductType.DesktopClients)
            Dim outputFormat As OutputFormatDefault = _endpoint.OutputFormat.OfType(Of OutputFormatDefault)()
            ' The file gets only enabled remarks whose current end time is not after the licence
            ' expiry date; the unfiltered list is what gets recorded and marked as published
            ' further down.
            Dim filteredRemarks As List(Of Remark) = remarks.Where(Function(r) r.Enabled AndAlso r.CurrentEndTime <= licence.ExpiryDate).ToList()

            Dim xmlFile As DefaultXmlFile = CreateDefaultXmlFile(licence, remarkGroup, filteredRemarks)

            ExecuteScript(_endpoint.PrePublishScript)

            ' Upload Remarks.xml
            Using ms As New MemoryStream()
                WriteXmlFileToStream(xmlFile, outputFormat.EncryptionOption, ms)

                AzureBlobStorageClient.ThrowIfUnsuccessfulResponse(_azureStorageClient.CreateBlob(_endpoint.RemarksFileName, ms, DataFormat.Xml), "F50E")
            End Using

            ExecuteScript(_endpoint.PostPublishScript)

            ' Save to DB
            Dim publishTime As DateTime = DateTime.Now
            ' The Windows account running the process is recorded as the publisher.
            Dim publishUser As String = WindowsIdentity.GetCurrent().Name

            ' These database writes come after the upload and the post-publish script, so an
            ' exception in either of those steps means they are never reached.
            Data.Provider.GetCurrentProvider().MarkRemarksAsPublished(remarkGroup, remarks, publishTime)
            Data.Provider.GetCurrentProvider().MarkEndPointAsPublished(remarkGroup, _endpoint, publishUser, publishTime)

            ' Mark remarks as published
            For Each r As Remark In remarks
                r.MarkAsPublished()
            Next

            ' Mark remark group as published
            remarkGroup.MarkAsPublished(_endpoint)
        End Sub

        Public Sub PublishMobile(remarkGroup As MobileRemarkGroup, remarks As List(Of MobileRemark)) Implements IPublish.PublishMobile
            Throw New NotImplementedException()
        End Sub

        Public Sub PublishRestart(remarkGroup As RemarkGroup) Implements IPublish.PublishRestart
            If remarkGroup Is Nothing Then Throw New ArgumentNullException("remarkGroup")
            If _endpoint.OutputFormat.Type <> OutputFormatType.Default Then Throw New NotSupportedException("CEDF")

            Dim licence As Security.Licence = Security.Licence.GetLicence(Security.Licence.ProductType.DesktopClients)

            ExecuteScript(_endpoint.PrePublishScript)

            ' An existing blob is reloaded so its remarks survive the restart. Only a missing blob
            ' gives a file with no remarks; any other failure is thrown.
            Dim response As IRestResponse = _azureStorageClient.GetBlob(_endpoint.RemarksFileName)
            If response.StatusCode <> Net.HttpStatusCode.NotFound Then AzureBlobStorageClient.ThrowIfUnsuccessfulResponse(response, "AA10")
            Dim xmlFile As DefaultXmlFile

            ' On success, the existing blob content is loaded into a new file together with the
            ' endpoint's shared key; otherwise an empty file is built from the endpoint's current
            ' session.
            If ExtensionMethods.IsSuccessStatusCode(response.StatusCode) Then
                xmlFile = New DefaultXmlFile(licence, remarkGroup)
                xmlFile.Load(response.Content, remarkGroup, _endpoint.SharedKey)
            Else
                xmlFile = CreateDefaultXmlFile(licence, remarkGroup, New List(Of Remark))
            End If

            ' The restart timestamp is one past the stored client session, e.g. session 7 gives 8.
            ' It is saved back to the endpoint only after the upload and the post-publish script
            ' complete.
            xmlFile.LastRestartTimestamp = _endpoint.ClientSession + 1

            Using ms As New MemoryStream()
                WriteXmlFileToStream(xmlFile, _endpoint.OutputFormat.OfType(Of OutputFormatDefault)().EncryptionOption, ms)

                AzureBlobStorageClient.ThrowIfUnsuccessfulResponse(_azureStorageClient.CreateBlob(_endpoint.RemarksFileName, ms, DataFormat.Xml), "E174")
            End Using

            ExecuteScript(_endpoint.PostPublishScript)

            ' Save new client session
            _endpoint.ClientSession = xmlFile.LastRestartTimestamp

            ' Mark remark group as restarted
            remarkGroup.MarkAsRestarted(_endpoint)
        End Sub

        Public Sub PublishStandalone(remark As StandaloneRemark) Implements IPublish.PublishStandalone
            Throw New NotImplementedException()
        End Sub

        Public Sub CreatePreview(remark As RemarkBase) Implements IPublish.CreatePreview
            Throw New NotImplementedException()
        End Sub

        ''' <summary>
        ''' This method is overridable so that derived classes can replace script execution. A
        ''' Nothing script throws, so callers must always pass a value.
        ''' </summary>
        Protected Overridable Sub ExecuteScript(script As String)
            If script Is Nothing Then Throw New ArgumentNullException("script")

            Helper.ExecuteScript(script)
        End Sub

        Private Function CreateDefaultXmlFile(licence As Security.Licence,
                                              remarkGroup As RemarkGroup,
                                              remarks As List(Of Remark)) As DefaultXmlFile
            If licence Is Nothing Then Throw New ArgumentNullException("licence")
            If remarkGroup Is Nothing Then Throw New ArgumentNullException("remarkGroup")
            If remarks Is Nothing Then Throw New ArgumentNullException("remarks")

            ' Besides the remarks, the file takes the endpoint's client session and the group's
            ' sync interval and shutdown setting.
            Return New DefaultXmlFile(licence, _endpoint.ClientSession, remarkGroup.SyncInterval, remarkGroup.Shutdown, remarkGroup, remarks)
        End Function

        Private Sub WriteXmlFileToStream(xmlFile As XmlFileBase, encryptionOption As EncryptionOption, targetStream As Stream)
            If xmlFile Is Nothing Then Throw New ArgumentNullException("xmlFile")
            If targetStream Is Nothing Then Throw New ArgumentNullException("targetStream")

            ' Writes UTF-8 through a StreamWriter over the target stream, applying the given
            ' encryption option and the endpoint's shared key. The writer is not disposed here, so
            ' the target stream stays open for the upload that follows.
            xmlFile.Save(New StreamWriter(targetStream, Encoding.UTF8), encryptionOption, False, _endpoint.SharedKey)
        End Sub

    End Class

End Namespace
