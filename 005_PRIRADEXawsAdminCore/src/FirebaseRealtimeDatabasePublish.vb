''' <summary>
''' Publishes remark groups to a Firebase Realtime Database endpoint by serializing an XML client
''' file and storing it as the value of one field under the endpoint's target. A default or mobile
''' publish filters the remarks, runs the pre-publish script, writes the file and runs the
''' post-publish script. It then records the publish in the data provider and on the in-memory
''' objects. A restart reads the stored file back, raises its restart timestamp from the endpoint's
''' client session and writes it again. Only the default output format is supported, and standalone
''' publishes and previews throw.
''' </summary>
Public Class FirebaseRealtimeDatabasePublish
    Implements PRIRADEX.aws.Admin.Core.Publish.IPublish

#Region " Attributes "

    ''' <summary>
    ''' Every read and write goes through this one field name, so a target holds a single client
    ''' file.
    ''' </summary>
    Private Const DatabaseFieldName As String = "_"

    Private ReadOnly _endpoint As FirebaseRealtimeDatabaseEndpoint

#End Region

#Region " Methods "

#Region " Constructors "

    Public Sub New(endpoint As FirebaseRealtimeDatabaseEndpoint)

        _endpoint = endpoint

    End Sub

#End Region

    Public Sub PublishDefault(remarkGroup As RemarkGroup, remarks As List(Of Remark)) Implements PRIRADEX.aws.Admin.Core.Publish.IPublish.PublishDefault

        Dim defaultLicence As Security.Licence = Security.Licence.GetLicence(Security.Licence.ProductType.DesktopClients)
        Dim filteredRemarks As List(Of Remark)
        Select Case _endpoint.OutputFormat.Type
            Case OutputFormatType.Default
                Dim outputFormat As OutputFormatDefault = _endpoint.OutputFormat.OfType(Of OutputFormatDefault)()
                ' Only enabled remarks whose current end time is no later than the desktop licence
                ' expiry go into the file. A remark ending after the expiry is left out of the
                ' file, yet it is still marked published below, because the marking uses the
                ' unfiltered list.
                filteredRemarks = remarks.Where(Function(r) r.Enabled AndAlso r.CurrentEndTime <= defaultLicence.ExpiryDate).ToList
                Dim defaultXmlFile As Publish.Xml.DefaultXmlFile = New Publish.Xml.DefaultXmlFile(defaultLicence, _endpoint.ClientSession, remarkGroup.SyncInterval, remarkGroup.Shutdown, remarkGroup, filteredRemarks)
                ' The script runs after the file object is built and before it is written, so the
                ' stored field changes only once the script call returns.
                OnExecutePrePublishScript(_endpoint.PrePublishScript)
                WriteDefaultFile(defaultXmlFile, outputFormat.EncryptionOption)

            Case Else
                Throw New System.NotImplementedException("7801")
        End Select
        ' This is reached only for the Default format, because every other format throws before
        ' anything is written.
        OnExecutePostPublishScript(_endpoint.PostPublishScript)
        ' A single timestamp is shared by the remark and endpoint records so that both carry the
        ' same publish time.
        Dim publishDateTime As DateTime = DateTime.Now
        Dim publishingUser As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name

        ' The provider records are written before the in-memory marks, so if a provider call
        ' throws, the objects stay unmarked.
        Data.Provider.GetCurrentProvider.MarkRemarksAsPublished(remarkGroup, remarks, publishDateTime)
        Data.Provider.GetCurrentProvider.MarkEndPointAsPublished(remarkGroup, _endpoint, publishingUser, publishDateTime)

        For Each remark As Remark In remarks
            remark.MarkAsPublished()
        Next
        remarkGroup.MarkAsPublished(_endpoint)

    End Sub

    Public Sub PublishMobile(remarkGroup As MobileRemarkGroup, remarks As List(Of MobileRemark)) Implements PRIRADEX.aws.Admin.Core.Publish.IPublish.PublishMobile

        Dim defaultLicence As Security.Licence = Security.Licence.GetLicence(Security.Licence.ProductType.MobileClients)
        Dim filteredRemarks As List(Of MobileRemark)
        Select Case _endpoint.OutputFormat.Type
            Case OutputFormatType.Default
                Dim outputFormat As OutputFormatDefault = _endpoint.OutputFormat.OfType(Of OutputFormatDefault)()
                ' This is the same filter as the desktop path, but it checks against the mobile
                ' clients licence.
                filteredRemarks = remarks.Where(Function(r) r.Enabled AndAlso r.CurrentEndTime <= defaultLicence.ExpiryDate).ToList
                Dim defaultXmlFile As Publish.Xml.MobileXmlFile = New Publish.Xml.MobileXmlFile(defaultLicence, remarkGroup, filteredRemarks)
                OnExecutePrePublishScript(_endpoint.PrePublishScript)
                WriteDefaultFile(defaultXmlFile, outputFormat.EncryptionOption)

            Case Else
                Throw New System.NotImplementedException("C734")
        End Select
        OnExecutePostPublishScript(_endpoint.PostPublishScript)
        Dim publishDateTime As DateTime = DateTime.Now
        Dim publishingUser As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name

        Data.Provider.GetCurrentProvider.MarkMobileRemarksAsPublished(remarkGroup, remarks, publishDateTime)
        Data.Provider.GetCurrentProvider.MarkEndPointAsPublished(remarkGroup, _endpoint, publishingUser, publishDateTime)

        For Each remark As MobileRemark In remarks
            remark.MarkAsPublished()
        Next
        remarkGroup.MarkAsPublished(_endpoint)
    End Sub

    Public Sub PublishRestart(remarkGroup As RemarkGroup) Implements PRIRADEX.aws.Admin.Core.Publish.IPublish.PublishRestart

        ' The check runs before any script, so an unsupported format fails without side effects.
        If _endpoint.OutputFormat.Type <> OutputFormatType.Default Then
            Throw New NotSupportedException("0D4F")
        End If

        OnExecutePrePublishScript(_endpoint.PrePublishScript)

        Dim defaultFileExists As Boolean = True

        Dim defaultFile As String = Nothing
        ' A WebException or a field not stored yet (read as Nothing) means "no file yet". Any
        ' other failure propagates.
        Try
            defaultFile = GetDefaultFile()
            defaultFileExists = defaultFile IsNot Nothing
        Catch ex As System.Net.WebException
            defaultFileExists = False
        End Try

        Dim defaultLicence As Security.Licence = Security.Licence.GetLicence(Security.Licence.ProductType.DesktopClients)
        Dim defaultXmlFile As Publish.Xml.DefaultXmlFile
        If defaultFileExists Then
            ' When a file is stored, it is loaded back with the shared key so that its existing
            ' content is kept and only the restart timestamp changes.
            defaultXmlFile = New Publish.Xml.DefaultXmlFile(defaultLicence, remarkGroup)
            Using ms As New IO.MemoryStream
                Using sw As New IO.StreamWriter(ms)
                    sw.Write(defaultFile)
                    sw.Flush()

                    ' The position is rewound because writing left the stream at its end, and the
                    ' reader would otherwise see no data.
                    ms.Position = 0
                    Using sr As New IO.StreamReader(ms)
                        defaultXmlFile.Load(sr, remarkGroup, _endpoint.SharedKey)
                    End Using
                End Using
            End Using
            ' For example, a client session of 41 gives a restart timestamp of 42.
            defaultXmlFile.LastRestartTimestamp = _endpoint.ClientSession + 1
        Else
            ' Without a stored file, a new file is built with no remarks, carrying the incremented
            ' session as its timestamp.
            defaultXmlFile = New Publish.Xml.DefaultXmlFile(defaultLicence, _endpoint.ClientSession + 1, remarkGroup.SyncInterval, remarkGroup.Shutdown, remarkGroup, New List(Of Remark))
        End If
        WriteDefaultFile(defaultXmlFile, _endpoint.OutputFormat.OfType(Of OutputFormatDefault).EncryptionOption)
        OnExecutePostPublishScript(_endpoint.PostPublishScript)
        ' The endpoint's session advances only after the write and the post script return, so a
        ' restart that throws leaves the old session and the next attempt computes the same value.
        _endpoint.ClientSession = defaultXmlFile.LastRestartTimestamp
        remarkGroup.MarkAsRestarted(_endpoint)
    End Sub

    Public Sub PublishStandalone(remark As StandaloneRemark) Implements PRIRADEX.aws.Admin.Core.Publish.IPublish.PublishStandalone
        Throw New NotSupportedException("3A1B")
    End Sub

    Public Sub CreatePreview(remark As RemarkBase) Implements PRIRADEX.aws.Admin.Core.Publish.IPublish.CreatePreview
        Throw New NotSupportedException("40B4")
    End Sub

    ''' <summary>
    ''' This is overridable so a subclass can replace script execution; the base passes an empty set
    ''' of key/value pairs.
    ''' </summary>
    Protected Overridable Sub OnExecutePrePublishScript(ByVal script As String)
        Helper.ExecuteScript(script, New KeyValuePair(Of String, String)() {})
    End Sub

    Protected Overridable Sub OnExecutePostPublishScript(ByVal script As String)
        Helper.ExecuteScript(script, New KeyValuePair(Of String, String)() {})
    End Sub

    Private Function GetDefaultFile() As String

        ' This returns the stored field value, which PublishRestart treats as "no file yet" when
        ' it is Nothing.
        Return FirebaseRealtimeDatabase.Read(_endpoint.Target, DatabaseFieldName, _endpoint.ServiceAccount)

    End Function

    Private Sub WriteDefaultFile(ByVal xmlFile As Publish.Xml.XmlFileBase, ByVal encryptionOption As EncryptionOption)
        Dim content As String = String.Empty

        Using ms As New IO.MemoryStream
            Using sw As New IO.StreamWriter(ms, System.Text.Encoding.UTF8)
                xmlFile.Save(sw, encryptionOption, False, _endpoint.SharedKey)

                ' The stream is rewound so that ReadToEnd returns what Save wrote into it.
                ms.Position = 0
                Using sr As New IO.StreamReader(ms)
                    content = sr.ReadToEnd
                End Using
            End Using
        End Using

        ' The whole serialized document overwrites the single field.
        FirebaseRealtimeDatabase.Write(_endpoint.Target, DatabaseFieldName, content, _endpoint.ServiceAccount)

    End Sub

#End Region

End Class
