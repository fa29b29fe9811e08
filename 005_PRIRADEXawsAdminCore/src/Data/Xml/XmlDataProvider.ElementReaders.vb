' Turns XML elements from the provider's data file into domain objects: endpoint configurations
' for WebDAV, Firebase Realtime Database, Azure Blob Storage and MongoDB Atlas targets,
' applications with their executables and window titles, mobile status updates, category
' references, and references that XmlRemarkDataProcessor resolves by Guid. Every reader parses
' attributes and child elements directly with Guid, Boolean, Integer, Date and Enum parsing and
' takes required children with First(), so missing or malformed data raises an exception rather
' than producing a default. Secret values are trimmed, passed through
' SensitiveDataSecurity.Decrypt, and mostly wrapped in a SecureString before reaching a
' constructor. The endpoint readers are instance methods, while the other readers and the small
' LockInfo helpers are Shared and take one element or value, which suits their use as delegates
' such as the AddressOf selectors inside RetrieveApplication.
Imports System.Net.Mail
Imports System.Threading
Imports System.Xml.Linq
Imports PRIRADEX.aws.Admin.Core.Collections
Imports PRIRADEX.aws.Admin.Core.Collections.Extensions
Imports PRIRADEX.aws.Admin.Core.Data.Xml.XmlDataProvider
Imports PRIRADEX.aws.Admin.Core.Documents.Extensions
Imports PRIRADEX.aws.Admin.Core.Documents.Xml
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Endpoints.Serialization
Imports PRIRADEX.aws.Admin.Core.Entities
Imports PRIRADEX.aws.Admin.Core.Filter
Imports PRIRADEX.aws.Admin.Core.Scripting
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.Security.Extensions

Namespace Data.Xml

    Partial Friend Class XmlDataProvider
        Implements IDataProvider

        ''' <summary>
        ''' Groups a timeout and an unlock file path into one value; being a Structure, it is copied
        ''' on assignment, so a change to a copy does not reach the original.
        ''' </summary>
        Private Structure UnlockRequestCreationThreadParams

            Public Property Timeout() As Integer
            Public Property UnlockFilePath() As String

        End Structure 'UnlockRequestCreationThreadParams

#Region " Instance Methods "

#Region " Endpoints "

#Region " XmlPublicationProvider "
        ''' <summary>
        ''' Builds the endpoint from the id, publishingDate, pendingExport, clientSession and
        ''' lastUpdate attributes and from child elements. Every child except credentials is read
        ''' with First(), which throws InvalidOperationException when it is absent; credentials uses
        ''' FirstOrDefault, so a missing element passes Nothing to RetrieveEndpointCredentials. A
        ''' missing expiredRemarkPublicationOffset makes the axis Value Nothing, and Integer.Parse
        ''' then throws. Boolean.Parse accepts only "true" or "false" in any letter case, so "1"
        ''' fails.
        ''' </summary>
        Private Function RetrieveWebDavEndpoint(ByVal webdavEndpointElement As XElement) As WebDavEndpoint
            Return New WebDavEndpoint(New Guid(webdavEndpointElement.@id),
                                      ParseNullableDateTime(webdavEndpointElement.@publishingDate),
                                      Boolean.Parse(webdavEndpointElement.@pendingExport),
                                      Integer.Parse(webdavEndpointElement.@clientSession),
                                      webdavEndpointElement.Elements("prePublishScript").First().Value.Trim(),
                                      webdavEndpointElement.Elements("postPublishScript").First().Value.Trim(),
                                      New Uri(webdavEndpointElement.Elements("target").First().Value.Trim()),
                                      RetrieveEndpointCredentials(webdavEndpointElement.Elements("credentials").FirstOrDefault()),
                                      RetrieveOutputFormat(webdavEndpointElement.Elements("outputFormat").First()),
                                      Integer.Parse(webdavEndpointElement.<expiredRemarkPublicationOffset>.Value),
                                      webdavEndpointElement.Elements("publishedBy").First().Value.Trim(),
                                      Boolean.Parse(webdavEndpointElement.Elements("publishRemarkTags").First().Value),
                                      webdavEndpointElement.@lastUpdate)
        End Function

        ''' <summary>
        ''' The constructor arguments are positional, and their order differs from the WebDAV
        ''' reader: the output format comes before publishedBy and the target. The apiKey, the
        ''' service account privateKey and the sharedKey are each trimmed and then decrypted. The
        ''' service account email and privateKey are taken from the first matching child across all
        ''' serviceAccount elements. lastUpdate is passed as the raw attribute string, which is
        ''' Nothing when the attribute is missing.
        ''' </summary>
        Private Function RetrieveFirebaseRealtimeDatabaseEndpoint(ByVal firebaseRealtimeDatabaseEndpointElement As XElement) As FirebaseRealtimeDatabaseEndpoint
            Return New FirebaseRealtimeDatabaseEndpoint(New Guid(firebaseRealtimeDatabaseEndpointElement.@id),
                                                        ParseNullableDateTime(firebaseRealtimeDatabaseEndpointElement.@publishingDate),
                                                        Boolean.Parse(firebaseRealtimeDatabaseEndpointElement.@pendingExport),
                                                        Integer.Parse(firebaseRealtimeDatabaseEndpointElement.@clientSession),
                                                        firebaseRealtimeDatabaseEndpointElement.Elements("prePublishScript").First().Value.Trim(),
                                                        firebaseRealtimeDatabaseEndpointElement.Elements("postPublishScript").First().Value.Trim(),
                                                        RetrieveOutputFormat(firebaseRealtimeDatabaseEndpointElement.Elements("outputFormat").First()),
                                                        Integer.Parse(firebaseRealtimeDatabaseEndpointElement.<expiredRemarkPublicationOffset>.Value),
                                                        firebaseRealtimeDatabaseEndpointElement.Elements("publishedBy").First().Value.Trim(),
                                                        New Uri(firebaseRealtimeDatabaseEndpointElement.Elements("target").First().Value.Trim()),
                                                        firebaseRealtimeDatabaseEndpointElement.Elements("projectId").First().Value.Trim(),
                                                        firebaseRealtimeDatabaseEndpointElement.Elements("appId").First().Value.Trim(),
                                                        SensitiveDataSecurity.Decrypt(firebaseRealtimeDatabaseEndpointElement.Elements("apiKey").First().Value.Trim()),
                                                        FirebaseServiceAccount.Create(firebaseRealtimeDatabaseEndpointElement.Elements("serviceAccount").Elements("email").First().Value.Trim(),
                                                                                      SensitiveDataSecurity.Decrypt(firebaseRealtimeDatabaseEndpointElement.Elements("serviceAccount").Elements("privateKey").First().Value.Trim())),
                                                        New SecureString(SensitiveDataSecurity.Decrypt(firebaseRealtimeDatabaseEndpointElement.Elements("sharedKey").First().Value.Trim())),
                                                        firebaseRealtimeDatabaseEndpointElement.@lastUpdate)
        End Function

        ''' <summary>
        ''' Here the output format precedes the publish scripts, unlike the WebDAV and Firebase
        ''' readers, so moving a line breaks the match with the constructor's parameter order. The
        ''' container URL must be a valid absolute URI, or New Uri throws UriFormatException. Both
        ''' SAS tokens and the shared key are trimmed before decryption, so whitespace around the
        ''' stored ciphertext does not reach Decrypt.
        ''' </summary>
        Private Function RetrieveAzureBlobStorageEndpoint(ByVal azureBlobStorageEndpointElement As XElement) As AzureBlobStorageEndpoint
            Return New AzureBlobStorageEndpoint(New Guid(azureBlobStorageEndpointElement.@id),
                                                ParseNullableDateTime(azureBlobStorageEndpointElement.@publishingDate),
                                                Boolean.Parse(azureBlobStorageEndpointElement.@pendingExport),
                                                Integer.Parse(azureBlobStorageEndpointElement.@clientSession),
                                                RetrieveOutputFormat(azureBlobStorageEndpointElement.Elements("outputFormat").First()),
                                                azureBlobStorageEndpointElement.Elements("prePublishScript").First().Value.Trim(),
                                                azureBlobStorageEndpointElement.Elements("postPublishScript").First().Value.Trim(),
                                                New Uri(azureBlobStorageEndpointElement.Elements("azureStorageContainerUrl").First().Value.Trim()),
                                                azureBlobStorageEndpointElement.Elements("remarksFileName").First().Value.Trim(),
                                                New SecureString(SensitiveDataSecurity.Decrypt(azureBlobStorageEndpointElement.Elements("adminSasToken").First().Value.Trim())),
                                                New SecureString(SensitiveDataSecurity.Decrypt(azureBlobStorageEndpointElement.Elements("clientSasToken").First().Value.Trim())),
                                                Integer.Parse(azureBlobStorageEndpointElement.<expiredRemarkPublicationOffset>.Value),
                                                azureBlobStorageEndpointElement.Elements("publishedBy").First().Value.Trim(),
                                                New SecureString(SensitiveDataSecurity.Decrypt(azureBlobStorageEndpointElement.Elements("sharedKey").First().Value.Trim())),
                                                azureBlobStorageEndpointElement.@lastUpdate)
        End Function

        ''' <summary>
        ''' Three values are decrypted and wrapped in SecureString: the admin key, the client key
        ''' and the shared key. The clientSdkBaseUrl text is trimmed, turned into a Uri through
        ''' GetUriOrDefault with UriKind.Absolute, and the result goes through
        ''' MongoDbAtlasEndpoint.GetUnknownClientSdkUrlOrDefault. The clientSdkBaseUrl element
        ''' itself is still required by First(). Proxy settings are read from this same endpoint
        ''' element, with ProxySource.None passed in as the source.
        ''' </summary>
        Private Function RetrieveMongoDbAtlasEndpoint(ByVal mongoDbAtlasEndpointElement As XElement) As MongoDbAtlasEndpoint
            Return New MongoDbAtlasEndpoint(New Guid(mongoDbAtlasEndpointElement.@id),
                                            ParseNullableDateTime(mongoDbAtlasEndpointElement.@publishingDate),
                                            Boolean.Parse(mongoDbAtlasEndpointElement.@pendingExport),
                                            Integer.Parse(mongoDbAtlasEndpointElement.@clientSession),
                                            RetrieveOutputFormat(mongoDbAtlasEndpointElement.Elements("outputFormat").First()),
                                            mongoDbAtlasEndpointElement.Elements("prePublishScript").First().Value.Trim(),
                                            mongoDbAtlasEndpointElement.Elements("postPublishScript").First().Value.Trim(),
                                            New Uri(mongoDbAtlasEndpointElement.Elements("dataApiUrl").First().Value.Trim()),
                                            mongoDbAtlasEndpointElement.Elements("applicationId").First().Value.Trim(),
                                            mongoDbAtlasEndpointElement.Elements("dataSource").First().Value.Trim(),
                                            mongoDbAtlasEndpointElement.Elements("databaseName").First().Value.Trim(),
                                            New SecureString(SensitiveDataSecurity.Decrypt(mongoDbAtlasEndpointElement.Elements("adminApiKey").First().Value.Trim())),
                                            New SecureString(SensitiveDataSecurity.Decrypt(mongoDbAtlasEndpointElement.Elements("clientApiKey").First().Value.Trim())),
                                            MongoDbAtlasEndpoint.GetUnknownClientSdkUrlOrDefault((mongoDbAtlasEndpointElement.Elements("clientSdkBaseUrl").First().Value?.Trim()).GetUriOrDefault(UriKind.Absolute)),
                                            Integer.Parse(mongoDbAtlasEndpointElement.<expiredRemarkPublicationOffset>.Value),
                                            mongoDbAtlasEndpointElement.Elements("publishedBy").First().Value.Trim(),
                                            New SecureString(SensitiveDataSecurity.Decrypt(mongoDbAtlasEndpointElement.Elements("sharedKey").First().Value.Trim())),
                                            mongoDbAtlasEndpointElement.@lastUpdate,
                                            RetrieveProxySettings(mongoDbAtlasEndpointElement, ProxySource.None))
        End Function

#End Region

#End Region

#End Region

#Region " Static Methods "

        ''' <summary>
        ''' AndAlso short-circuits, so Information is read only when the owning process is known.
        ''' The result is True only when the process is known and the lock is exclusive.
        ''' </summary>
        Private Shared Function IsExclusiveLockByKnownProcess(ByVal info As LockInfo) As Boolean
            Return Not info.IsLockedByUnknownProcess AndAlso info.Information.IsExclusiveLock
        End Function

        ''' <summary>
        ''' Selector that reads UserInformation from the lock's Information with no null check, so
        ''' callers must pass a LockInfo whose Information is set.
        ''' </summary>
        Private Shared Function GetLockUserInformation(ByVal info As LockInfo) As UserInformation
            Return info.Information.UserInformation
        End Function

        Private Shared Function HasIdAttribute(ByVal element As XElement) As Boolean
            Return element.@id IsNot Nothing
        End Function

        ''' <summary>
        ''' The axis Value of name and description is the first match's text, or Nothing when the
        ''' child is missing, and UnescapeLineBreaks is then called on that value. ToList runs the
        ''' executable and title readers at once, so a bad child throws here. A missing executables
        ''' or titles container yields an empty list rather than an error.
        ''' </summary>
        Private Shared Function RetrieveApplication(ByVal applicationElement As XElement) As Application
            Return New Application(New Guid(applicationElement.@id),
                                   applicationElement.<name>.Value,
                                   applicationElement.<description>.Value.UnescapeLineBreaks(),
                                   Boolean.Parse(applicationElement.<blockProcessTermination>.Value),
                                   applicationElement.<executables>.<executable>.Select(AddressOf RetrieveExecutable).ToList(),
                                   applicationElement.<titles>.<title>.Select(AddressOf RetrieveWindowTitle).ToList())
        End Function

        ''' <summary>
        ''' The file pattern is required: its comparisonType attribute must name a ComparisonType
        ''' member, with the case matching, or Enum.Parse throws. The path, minVersion and
        ''' maxVersion children are optional, each checked with FirstOrDefault, and any that is
        ''' absent becomes Nothing in the constructor. For example, an executable with only file and
        ''' maxVersion gets a Nothing path pattern and a Nothing minimum version.
        ''' </summary>
        Private Shared Function RetrieveExecutable(ByVal executableElement As XElement) As Executable
            Return New Executable(New Guid(executableElement.@id),
                                  executableElement.<description>.Value.UnescapeLineBreaks(),
                                  New StringDetectionPattern(CType([Enum].Parse(GetType(ComparisonType), executableElement.<file>.@comparisonType), ComparisonType),
                                                             executableElement.<file>.Value),
                                  If(executableElement.<path>.FirstOrDefault() IsNot Nothing,
                                     New StringDetectionPattern(CType([Enum].Parse(GetType(ComparisonType), executableElement.<path>.@comparisonType), ComparisonType),
                                                                executableElement.<path>.Value),
                                     Nothing),
                                  If(executableElement.<minVersion>.FirstOrDefault() IsNot Nothing,
                                     VersionDetectionPattern.Parse(executableElement.<minVersion>.Value),
                                     Nothing),
                                  If(executableElement.<maxVersion>.FirstOrDefault() IsNot Nothing,
                                     VersionDetectionPattern.Parse(executableElement.<maxVersion>.Value),
                                     Nothing))
        End Function

        ''' <summary>
        ''' The comparison type is taken from the text element's comparisonType attribute, not from
        ''' the title element, and goes through the same case-sensitive Enum.Parse as the executable
        ''' patterns.
        ''' </summary>
        Private Shared Function RetrieveWindowTitle(ByVal titleElement As XElement) As WindowTitle
            Return New WindowTitle(New Guid(titleElement.@id),
                                   titleElement.<description>.Value.UnescapeLineBreaks(),
                                   titleElement.<text>.Value,
                                   CType([Enum].Parse(GetType(ComparisonType), titleElement.<text>.@comparisonType), ComparisonType))
        End Function

        ''' <summary>
        ''' Reads no content but the reference attribute, and resolves that Guid through
        ''' XmlRemarkDataProcessor. New Guid throws ArgumentNullException when the attribute is
        ''' missing and FormatException when it is malformed.
        ''' </summary>
        Private Shared Function RetrieveApplicationGroupReference(ByVal applicationGroupElement As XElement) As ApplicationGroup
            Return XmlRemarkDataProcessor.GetApplicationGroupReference(New Guid(applicationGroupElement.@reference))
        End Function

        ''' <summary>
        ''' Resolves the application the same way, through the Guid in the reference attribute, with
        ''' the same exceptions for a missing or malformed value.
        ''' </summary>
        Private Shared Function RetrieveApplicationReference(ByVal applicationElement As XElement) As Application
            Return XmlRemarkDataProcessor.GetApplicationReference(New Guid(applicationElement.@reference))
        End Function

        ''' <summary>
        ''' A template's name comes from a child element and is Nothing when that child is absent.
        ''' </summary>
        Private Shared Function GetTemplateName(ByVal template As XElement) As String
            Return template.<name>.Value
        End Function

        ''' <summary>
        ''' A folder's name comes from an attribute, unlike the template reader above it, and is
        ''' Nothing when that attribute is missing.
        ''' </summary>
        Private Shared Function GetTemplateFolderName(ByVal templateFolder As XElement) As String
            Return templateFolder.@name
        End Function

        ''' <summary>
        ''' Performs exactly the same lookup as RetrieveApplicationGroupReference.
        ''' </summary>
        Private Shared Function RetrieveTemplateApplicationGroupReference(ByVal applicationGroupElement As XElement) As ApplicationGroup
            Return XmlRemarkDataProcessor.GetApplicationGroupReference(New Guid(applicationGroupElement.@reference))
        End Function

        ''' <summary>
        ''' Performs exactly the same lookup as RetrieveApplicationReference.
        ''' </summary>
        Private Shared Function RetrieveTemplateApplicationReference(ByVal applicationElement As XElement) As Application
            Return XmlRemarkDataProcessor.GetApplicationReference(New Guid(applicationElement.@reference))
        End Function

        ''' <summary>
        ''' Date.Parse uses the current thread culture, so stored dates must be readable in that
        ''' culture. Both date children must be present, because Date.Parse(Nothing) throws. The
        ''' first message element is required and is converted to localized text by
        ''' XmlRemarkDataProcessor.
        ''' </summary>
        Private Shared Function RetrieveMobileStatusUpdate(ByVal statusUpdate As XElement) As MobileStatusUpdate
            Return New MobileStatusUpdate(New Guid(statusUpdate.@id),
                                          Date.Parse(statusUpdate.<creationDate>.Value),
                                          XmlRemarkDataProcessor.GetLocalizedText(statusUpdate.<message>.First()),
                                          Date.Parse(statusUpdate.<modificationDate>.Value))
        End Function

        ''' <summary>
        ''' The id and remarkGroupId attributes must both hold valid Guids; New Guid and Guid.Parse
        ''' each throw on a missing or malformed value. caption and path are passed as raw attribute
        ''' strings, which are Nothing when absent.
        ''' </summary>
        Private Shared Function RetrieveCategoryReference(ByVal category As XElement) As CategoryReference
            Return New CategoryReference(New Guid(category.@id),
                                         category.@caption,
                                         category.@path,
                                         Guid.Parse(category.@remarkGroupId))
        End Function

#End Region

    End Class 'XmlDataProvider

End Namespace 'PRIRADEX.aws.Admin.Core.Data.Xml
