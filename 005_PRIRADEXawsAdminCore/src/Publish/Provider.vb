' Picks the IPublish implementation for a publish endpoint by the endpoint's runtime type and, for
' file endpoints, by their publish method. Each call returns a new publisher bound to the given
' endpoint. An unrecognized endpoint type or file publish method throws a PublishException of kind
' InvalidProviderType.
Namespace Publish

    Public Class Provider

#Region " Methods "

#Region " Static Methods "

        Public Shared Function GetProvider(ByVal endpoint As Endpoints.PublishEndpoint) As IPublish

            ' Select Case True tests each TypeOf in order and takes the first match, so an
            ' endpoint deriving from a listed type goes to the first case that matches.
            Select Case True
                Case TypeOf endpoint Is Endpoints.FileEndpoint
                    Dim fileEndpoint As Endpoints.FileEndpoint = DirectCast(endpoint, Endpoints.FileEndpoint)
                    ' The file publish method decides how the live file is replaced: delete then
                    ' rename, overwrite in place, or move aside then rename.
                    Select Case fileEndpoint.PublishMethod
                        Case Endpoints.FileEndpoint.FilePublishMethod.DeleteCreate
                            Return New Publish.Xml.FilePublishDeleteCreate(fileEndpoint)
                        Case Endpoints.FileEndpoint.FilePublishMethod.Replace
                            Return New Publish.Xml.FilePublishReplace(fileEndpoint)
                        Case Endpoints.FileEndpoint.FilePublishMethod.MoveCreate
                            Return New Publish.Xml.FilePublishMoveCreate(fileEndpoint)
                        Case Else
                            ' The two throws use different source IDs, so an unknown file method
                            ' can be told apart from an unknown endpoint type.
                            Throw New Exceptions.PublishException(Exceptions.PublishException.ExMsg.InvalidProviderType, "FB94", Utils.ExceptionHandling.ErrorSeverity.Normal)
                    End Select
                Case TypeOf endpoint Is Endpoints.FtpEndpoint
                    Return New Xml.FtpPublish(DirectCast(endpoint, Endpoints.FtpEndpoint))
                Case TypeOf endpoint Is Endpoints.WebDavEndpoint
                    Return New Xml.WebDavPublish(DirectCast(endpoint, Endpoints.WebDavEndpoint))
                Case TypeOf endpoint Is FirebaseRealtimeDatabaseEndpoint
                    Return New FirebaseRealtimeDatabasePublish(DirectCast(endpoint, FirebaseRealtimeDatabaseEndpoint))
                Case TypeOf endpoint Is Endpoints.AzureBlobStorageEndpoint
                    Return New Xml.AzureBlobStoragePublish(DirectCast(endpoint, Endpoints.AzureBlobStorageEndpoint))
                Case TypeOf endpoint Is Endpoints.MongoDbAtlasEndpoint
                    Return New Xml.MongoDbAtlasPublish(DirectCast(endpoint, Endpoints.MongoDbAtlasEndpoint))
                Case Else
                    Throw New Exceptions.PublishException(Exceptions.PublishException.ExMsg.InvalidProviderType, "95DF", Utils.ExceptionHandling.ErrorSeverity.Normal)
            End Select

        End Function

#End Region

#End Region

    End Class

End Namespace
