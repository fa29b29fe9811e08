' Reads and writes the signed, optionally encrypted XML file that carries mobile remarks, together
' with its licence block and settings. Load verifies the signature over the raw text, parses the
' document, decrypts it when needed and then reads the version, execution mode, last-update stamp
' and count service URL from the settings. Save either refreshes only the lastUpdate of a document
' already held in _xmlDoc or, on first use, builds a whole new document from Remarks through
' CreateRemark and its helpers, then optionally encrypts, signs and writes it. The held document
' is shared between Load and Save, so a loaded file is saved back with its remarks unchanged.
Imports System.Security.Cryptography
Imports System.Xml
Imports System.IO
Imports PRIRADEX.aws.Admin.Core.Exceptions
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Globalization
Imports PRIRADEX.Utils.Collections
Imports System.Xml.Linq

Namespace Publish.Xml
    Partial Friend Class MobileXmlFile
        Inherits XmlFileBase

        ''' <summary>
        ''' Filled only by Load from the settings lastUpdate element; Save writes a fresh stamp into
        ''' the document but does not update this field.
        ''' </summary>
        Private _lastUpdateTimestamp As Integer
        ''' <summary>
        ''' Set by the second constructor, by Load or through CountServiceUrl; Save writes it only
        ''' when some remark requires a confirmation.
        ''' </summary>
        Private _countServiceUrl As Uri
        ''' <summary>
        ''' Group ID that Save passes to XmlSecurity.EncryptXml as the key name; Nothing when built
        ''' without a remark group, and Load never sets it.
        ''' </summary>
        Private _remarkGroupId As Guid?

        ''' <summary>
        ''' Source of the remark elements when Save builds a new document; it must be set before the
        ''' first Save on an instance with no loaded document, since Save calls Exists on it.
        ''' </summary>
        Public Property Remarks As List(Of MobileRemark)

        Public ReadOnly Property LastUpdateTimestamp As Integer
            Get
                Return _lastUpdateTimestamp
            End Get
        End Property


        Public Property CountServiceUrl As Uri
            Get
                Return _countServiceUrl
            End Get
            Set(value As Uri)
                _countServiceUrl = value
            End Set
        End Property


#Region " Constructors "

        ''' <summary>
        ''' Initializes a new instance of the <see cref="MobileXmlFile"/> class.
        ''' This constructor is meant to be used for reading and writing of existing files.
        ''' </summary>
        ''' <param name="licence">The System license.</param>
        Public Sub New(licence As Security.Licence)
            MyBase.New()
            ' The licence supplies the type, licensee and customer id for the licence block that
            ' Save writes.
            _licence = licence
            ' Stays Default until Load reads a value from a file.
            _executionMode = ExecutionMode.Default
        End Sub

        ''' <summary>
        ''' Prepares a new file for writing: the group's own reading-confirmation URL is used when
        ''' set, otherwise the application-wide one.
        ''' </summary>
        Public Sub New(licence As Licence, remarkGroup As MobileRemarkGroup, remarks As List(Of MobileRemark))
            Me.New(licence)

            Me.Remarks = remarks

            If remarkGroup IsNot Nothing Then
                _countServiceUrl = If(remarkGroup.ReadingConfirmationServiceUrl, ApplicationSettings.ReadingConfirmationServiceUrl)
                _remarkGroupId = remarkGroup.ID
            Else
                _countServiceUrl = Nothing
                ' Without a group there is no count service, so Save writes an empty
                ' countServiceUrl element.
                _remarkGroupId = Nothing
            End If
        End Sub


#End Region 'Constructors

        ''' <summary>
        ''' Written as the root version attribute of every newly built document.
        ''' </summary>
        Public Shared Function CurrentVersion() As System.Version
            Return New Version(1, 8, 0, 8)
        End Function

        Public Overrides Function GetVersion() As Version
            Return CurrentVersion()
        End Function

#Region " Reading and Writing "

        ''' <summary>
        ''' Loads a mobile xml file to the current instance.
        ''' </summary>
        ''' <param name="sr">The System to load the file from.</param>
        Public Overrides Sub Load(sr As StreamReader, remarkGroup As RemarkGroupBase, Optional customKey As Security.SecureString = Nothing)
            ' The whole text is read first because the signature is verified over the raw string
            ' before any parsing.
            Dim xml = sr.ReadToEnd

            Try
                XmlSecurity.VerifyXml(xml, remarkGroup)
            Catch ex As Exception
                ' Any verification failure surfaces as a PublishException with the original as
                ' inner exception, so callers see one error type.
                Throw New PublishException(PublishException.ExMsg.InvalidSignature, "3229", Utils.ExceptionHandling.ErrorSeverity.Normal, ex)
            End Try

            ' Whitespace is preserved so that text nodes keep their content exactly as written.
            _xmlDoc = XDocument.Parse(xml, LoadOptions.PreserveWhitespace)

            Try
                ' Decryption works on _xmlDoc itself, so the settings read below come from the
                ' decrypted document.
                XmlSecurity.DecryptXmlIfNecessary(_xmlDoc, remarkGroup, Nothing)
            Catch ex As Exception
                Throw New PublishException(PublishException.ExMsg.DecryptionFailed, "BE5B", Utils.ExceptionHandling.ErrorSeverity.Normal, ex)
            End Try

            ' A missing root, version attribute or lastUpdate element makes these parses throw,
            ' so every file read here must carry them. Save writes no executionMode, so a missing
            ' one reads as Default. The version is taken as written in the file and is not
            ' compared with CurrentVersion.
            _version = New Version(_xmlDoc.<root>.@version)
            ' Enum.Parse is case-sensitive here, so a name that matches no ExecutionMode member
            ' throws.
            _executionMode = CType([Enum].Parse(GetType(ExecutionMode), If(_xmlDoc.<root>.<settings>.<executionMode>.Value, ExecutionMode.Default.ToString)), ExecutionMode)
            ' A file loads only when its lastUpdate text, as written by Save with
            ' TIMESTAMP_FORMAT, parses as an Int32.
            _lastUpdateTimestamp = Integer.Parse(_xmlDoc.<root>.<settings>.<lastUpdate>.Value)

            ' An explicit countServiceUrl wins; the readingConfirmationService element is only a
            ' fallback for files that lack it or leave it empty.
            Dim countServiceNode = _xmlDoc.<root>.<settings>.<countServiceUrl>.FirstOrDefault
            Dim readingConfServiceNode = _xmlDoc.<root>.<settings>.<readingConfirmationService>.FirstOrDefault

            If countServiceNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(countServiceNode.Value) Then
                _countServiceUrl = New Uri(countServiceNode.Value)
            ElseIf readingConfServiceNode IsNot Nothing AndAlso Not String.IsNullOrEmpty(readingConfServiceNode.Value) Then
                Dim index = readingConfServiceNode.Value.IndexOf("api", StringComparison.InvariantCultureIgnoreCase)
                Dim indexEnd = index + 3
                ' IndexOf returns -1 when "api" is absent, and index 0 is rejected as well; in
                ' both cases the field is not assigned here and keeps its earlier value.
                If index > 0 AndAlso indexEnd <= readingConfServiceNode.Value.Length Then
                    _countServiceUrl = New Uri(readingConfServiceNode.Value.Substring(0, indexEnd))
                End If
            Else
                ' Neither element has text, so no count service is known.
                _countServiceUrl = Nothing
            End If

        End Sub

        Public Overrides Sub Save(sw As StreamWriter, encryptionOption As EncryptionOption, publishRemarkTags As Boolean, Optional customKey As Security.SecureString = Nothing)
            ' A document already held, from Load or an earlier Save, is reused with only
            ' lastUpdate refreshed; Remarks and CountServiceUrl are not written again.
            If _xmlDoc IsNot Nothing Then
                _xmlDoc.<root>.<settings>.<lastUpdate>.Value = DateTime.Now.ToString(TIMESTAMP_FORMAT)
            Else
                ' The count service URL matters only when at least one remark asks for a
                ' confirmation; otherwise the element is written empty.
                Dim addCountServiceUrlElement = Me.Remarks.Exists(Function(r) r.RequiredConfirmation <> 0)
                '*************** <root> *******************
                _xmlDoc = New XDocument()
                ' The customer id is encrypted before it goes into the licence block, while type
                ' and licensee are stored as plain text.
                _xmlDoc.AddFirst(<root version=<%= GetVersion() %>>
                                     <licence>
                                         <type><%= Licence.LicenceType %></type>
                                         <registeredName><%= Licence.Licencee %></registeredName>
                                         <customerId><%= SensitiveDataSecurity.Encrypt(Licence.CustomerId, False, Base64Type.Standard) %></customerId>
                                     </licence>
                                     <settings>
                                         <lastUpdate><%= DateTime.Now.ToString(TIMESTAMP_FORMAT) %></lastUpdate>
                                         <countServiceUrl><%= If(addCountServiceUrlElement AndAlso CountServiceUrl IsNot Nothing, CountServiceUrl.ToString, String.Empty) %></countServiceUrl>
                                         <lineBreakIndicator><%= Constants.LineBreakIndicator %></lineBreakIndicator>
                                     </settings>
                                     <remarks/>
                                 </root>)

                Dim remarksNodes = _xmlDoc.<root>.<remarks>
                For Each Remark As MobileRemark In Me.Remarks
                    ' Remarks are appended in list order under the single remarks element.
                    remarksNodes.First.Add(CreateRemark(Remark, publishRemarkTags))
                Next
            End If

            Dim iv As Byte() = Nothing
            'Sign the XML that's about to be encoded
            If encryptionOption <> EncryptionOption.None Then
                ' The iv comes from the encryption step. Without encryption, Nothing is
                ' passed on, and Nothing is also passed as the key name when there is no remark
                ' group.
                iv = XmlSecurity.EncryptXml(_xmlDoc, If(_remarkGroupId.HasValue, _remarkGroupId.Value.ToString, Nothing), False)
            End If
            ' Signing runs on every Save, after the optional encryption step.
            Dim signedXmlString = XmlSecurity.GenerateSignedXmlString(_xmlDoc, iv)
            ' With no writer the document is still refreshed, encrypted and signed, but nothing is
            ' written.
            If sw IsNot Nothing Then
                sw.Write(signedXmlString)
                sw.Flush()
            End If
        End Sub

#End Region 'Reading and Writing

#Region " Private Methods "

        ''' <summary>
        ''' Builds one remark element: fixed fields from the literal, then localized reason and
        ''' message, the latest status update, the resolve message, restrictions and, on request,
        ''' tags.
        ''' </summary>
        Private Function CreateRemark(remark As MobileRemark, publishRemarkTags As Boolean) As XElement
            ' Each confirmation flag becomes its own Boolean attribute, so a RequiredConfirmation
            ' of Affected and Read gives affected True, displayed False and read True.
            Dim result = <remark id=<%= remark.Id.ToString %> type=<%= remark.Type.ToString %>>
                             <lastUpdate><%= remark.ModificationDate.ToString(TIMESTAMP_FORMAT) %></lastUpdate>
                             <confirmation affected=<%= remark.RequiredConfirmation.HasFlag(ConfirmationType.Affected) %> displayed=<%= remark.RequiredConfirmation.HasFlag(ConfirmationType.Displayed) %> read=<%= remark.RequiredConfirmation.HasFlag(ConfirmationType.[Read]) %>/>
                             <contentType><%= remark.ContentType.ToString %></contentType>
                             <startTime type=<%= remark.TimeSpecification.ToString %> visible=<%= remark.ShowStartTime.ToString %>><%= GetDateTimeString(remark.TimeSpecification, remark.StartTime) %></startTime>
                             <endTime type=<%= remark.TimeSpecification.ToString %> visible=<%= remark.ShowEndTime.ToString %>><%= GetDateTimeString(remark.TimeSpecification, remark.EndTime) %></endTime>
                             <reason/>
                             <message/>
                         </remark>

            With result
                ' Reason and message start as empty placeholders and are filled in place, reason
                ' as localized text and message as localized rich text.
                CreateLocalizedString(.<reason>.First, remark.Reason)
                CreateLocalizedRichTextString(.<message>.First, remark.Message)

                ''add the status
                Dim statusUpdate = remark.StatusUpdates.Values.OrderByDescending(Function(su) su.CreationDate).FirstOrDefault
                ' Only the newest status update by CreationDate is published; older ones are left
                ' out, and a remark without updates gets no statusUpdate element.
                If statusUpdate IsNot Nothing Then
                    .Add(CreateStatusUpdate(remark, statusUpdate))
                End If

                ''add the resolve message
                If remark.ResolveMessage IsNot Nothing Then
                    .Add(CreateResolveMessage(remark, remark.ResolveMessage))
                End If


                'add the restrictions
                Dim restrictionsNode = <restrictions/>
                ' Empty containers are never added: categories, domains, codes,
                ' registrationOptions and restrictions each appear only when they hold a child.
                If remark.Categories.Count > 0 Then
                    Dim categoriesNode = <categories/>
                    For Each c As CategoryReference In remark.Categories.Values
                        categoriesNode.Add(CreateCategory(c))
                    Next
                    restrictionsNode.Add(categoriesNode)
                End If

                If remark.RegistrationOptions.Count > 0 Then
                    Dim roNode = <registrationOptions/>
                    Dim domainNode = <domains/>
                    Dim codeNode = <codes/>
                    For Each ro In remark.RegistrationOptions.Values
                        Select Case ro.Type
                            Case RegistrationOptionType.Domain
                                ' A registration option holds only an ID; the domain or code
                                ' itself is looked up in the remark group's registrations, and
                                ' option types other than Domain and Code add nothing.
                                Dim d = remark.RemarkGroup.DomainRegistrations(ro.ID)
                                domainNode.Add(CreateDomain(d))

                            Case RegistrationOptionType.Code
                                Dim d = remark.RemarkGroup.CodeRegistrations(ro.ID)
                                codeNode.Add(CreateCode(d))

                        End Select
                    Next
                    If domainNode.HasElements Then
                        roNode.Add(domainNode)
                    End If
                    If codeNode.HasElements Then
                        roNode.Add(codeNode)
                    End If
                    If roNode.HasElements Then
                        restrictionsNode.Add(roNode)
                    End If
                End If
                If restrictionsNode.HasElements Then
                    .Add(restrictionsNode)
                End If

                ''Add tags
                If publishRemarkTags AndAlso remark.Tags.Any Then
                    ' Any tests the Tags collection itself, while the loop keeps only values of
                    ' type Tag, so a tags element can still end up empty.
                    Dim tagsNode = <tags/>

                    For Each tag In remark.Tags.Values.OfType(Of Tag)
                        tagsNode.Add(
                               <tag><%= tag.Content %></tag>
                            )
                    Next

                    .Add(tagsNode)

                End If
            End With

            Return result
        End Function

        ''' <summary>
        ''' Builds a warning element whose start time is either an offset before the remark start or
        ''' a fixed date; a 15-minute offset on a remark starting at 10:00 gives 09:45. A time type
        ''' other than Offset or Date throws.
        ''' </summary>
        Private Function CreateWarning(remark As MobileRemark, warning As MobileWarning) As XElement
            Dim result = <warning id=<%= warning.ID.ToString %>>
                             <startTime type=<%= remark.TimeSpecification.ToString %>><%= (Function(w As MobileWarning, ts As TimeSpecification) As String
                                                                                               Select Case w.Time.Type
                                                                                                   Case WarningTime.TimeType.Offset
                                                                                                       Return GetDateTimeString(remark.TimeSpecification, remark.StartTime.AddMinutes(-CType(w.Time, WarningTimeOffset).Value))
                                                                                                   Case WarningTime.TimeType.Date
                                                                                                       Return GetDateTimeString(remark.TimeSpecification, CType(w.Time, WarningTimeDate).Value)
                                                                                                   Case Else
                                                                                                       Throw New Exception("Invalid TimeType!")
                                                                                               End Select
                                                                                           End Function).Invoke(warning, remark.TimeSpecification) %></startTime>
                             <message/>
                         </warning>

            With result

                CreateLocalizedRichTextString(.<message>.First, warning.Message)

            End With

            Return result
        End Function

        Private Function CreateStatusUpdate(remark As MobileRemark, statusUpdate As MobileStatusUpdate) As XElement
            ' A status update's start time is its creation date, written in the remark's time
            ' specification.
            Dim result = <statusUpdate id=<%= statusUpdate.ID.ToString %>>
                             <startTime type=<%= remark.TimeSpecification.ToString %>><%= GetDateTimeString(remark.TimeSpecification, statusUpdate.CreationDate) %></startTime>
                             <message/>
                         </statusUpdate>

            With result
                CreateLocalizedRichTextString(.<message>.First, statusUpdate.Message)

            End With

            Return result
        End Function

        Private Function CreateResolveMessage(remark As MobileRemark, resolveMessage As MobileResolveMessage) As XElement
            ' The resolve message starts at its own date only for SpecificDate; any other time
            ' type falls back to the remark's end time.
            Dim result = <resolveMessage displayDuration=<%= resolveMessage.DisplayDuration.ToString %>>
                             <startTime type=<%= remark.TimeSpecification.ToString %>><%= GetDateTimeString(remark.TimeSpecification, If(resolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate, resolveMessage.StartTime.Value, remark.EndTime)) %></startTime>
                             <message/>
                             <contentType><%= resolveMessage.ContentType.ToString %></contentType>
                         </resolveMessage>

            With result
                ' Without content the message element stays empty, but contentType is still
                ' written.
                If resolveMessage.Content IsNot Nothing Then
                    CreateLocalizedRichTextString(.<message>.First, resolveMessage.Content)
                End If
            End With

            Return result
        End Function

        Private Function CreateCategory(category As CategoryReference) As XElement
            ' Category IDs are written in URL-safe Base64 rather than encrypted.
            Return <category id=<%= Base64Url.Encode(category.ID) %>/>
        End Function

        Private Function CreateDomain(domain As DomainRegistration) As XElement
            ' Domain names, and codes below, are encrypted to standard Base64 in the same way as
            ' the licence customer id.
            Return <domain name=<%= SensitiveDataSecurity.Encrypt(domain.DomainName, False, Base64Type.Standard) %>/>
        End Function

        Private Function CreateCode(code As CodeRegistration) As XElement
            Return <code value=<%= SensitiveDataSecurity.Encrypt(code.Code, False, Base64Type.Standard) %>/>
        End Function

        ''' <summary>
        ''' Formats with the sortable "s" pattern, which has no zone marker and drops fractions of a
        ''' second. For UTC the value is first converted with ToUniversalTime, so 12:00 local time
        ''' on a machine at UTC+2 is written as 10:00; otherwise the value is written as stored.
        ''' </summary>
        Private Function GetDateTimeString(timeSpecification As TimeSpecification, time As DateTime) As String
            If timeSpecification = TimeSpecification.UTC Then
                Return time.ToUniversalTime().ToString("s")
            Else
                Return time.ToString("s")
            End If
        End Function

#End Region

    End Class
End Namespace
