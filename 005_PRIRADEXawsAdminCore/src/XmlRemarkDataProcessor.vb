' Converts remark data between domain objects and LINQ to XML elements in both directions. The
' Create methods build one element per remark property or collection, and the Get methods parse
' such elements back, mostly by resolving GUID references against global pools, settings and the
' directory service entity cache. Every method is Shared and holds no state of its own, but
' directory service parsing adds entities to the shared cache. Dates use the sortable "s" pattern,
' localized texts become localization children keyed by langid, and restrictions become scope and
' reference attributes, so each writer has a reader that expects the same shape. Stored remark XML
' can be migrated first through a chain of embedded, gzip-compressed XSLT stylesheets.
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports System.Xml.Xsl
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports PRIRADEX.aws.Admin.Core.Export.Remark
Imports PRIRADEX.aws.Admin.Core.Text
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.ExceptionHandling
Imports PRIRADEX.Utils.Collections

''' <summary>
'''   Contains the functionality to process remark data between XElement, Remark and text XML.
''' </summary>
Public Class XmlRemarkDataProcessor

#Region "Declarations"

    ''' <summary>
    ''' Value of the langid attribute that marks the localization holding
    ''' MultilingualString.Default. CreateLocalizedString always writes this entry first and
    ''' GetLocalizedText requires one, so changing the text breaks reading of XML already written
    ''' with it.
    ''' </summary>
    Friend Const DEFAULT_LANGUAGE_ID As String = "default"

#End Region 'Declarations

#Region "Methods"

#Region "CreateNode"

    ''' <summary>
    ''' The lastUpdate attribute comes from GenerateLastUpdateTimestamp at the moment of the call,
    ''' so building the node for the same remark a hundredth of a second later gives a different
    ''' value; Type is written by enum member name.
    ''' </summary>
    Friend Shared Function CreateRemarkNode(remark As Remark) As XElement
        Return <remark id=<%= remark.Id %> type=<%= remark.Type.ToString() %> lastUpdate=<%= GenerateLastUpdateTimestamp() %>/>
    End Function

    ''' <summary>
    ''' Same attributes as CreateRemarkNode; only the element name differs, which is what tells a
    ''' mobile remark apart from a regular one.
    ''' </summary>
    Friend Shared Function CreateMobileRemarkNode(remark As MobileRemark) As XElement
        Return <mobileRemark id=<%= remark.Id %> type=<%= remark.Type.ToString() %> lastUpdate=<%= GenerateLastUpdateTimestamp() %>/>
    End Function

    ''' <summary>
    ''' CreationDate is nullable: a missing date gives an empty creationDate element rather than no
    ''' element. The "s" pattern writes yyyy-MM-ddTHH:mm:ss with no offset and no fraction, so the
    ''' Kind of the value is not kept.
    ''' </summary>
    Friend Shared Function CreateCreationDateNode(remark As RemarkBase) As XElement
        Return <creationDate><%= If(remark.CreationDate?.ToString("s"), String.Empty) %></creationDate>
    End Function

    ''' <summary>
    ''' ModificationDate is written unconditionally; sub-second parts are dropped by the "s"
    ''' pattern, so a round trip loses milliseconds.
    ''' </summary>
    Friend Shared Function CreateModificationDateNode(remark As RemarkBase) As XElement
        Return <modificationDate><%= remark.ModificationDate.ToString("s") %></modificationDate>
    End Function

    ''' <summary>
    ''' The name is inserted as element content, so LINQ to XML escapes markup characters; a Nothing
    ''' value gives an empty element.
    ''' </summary>
    Friend Shared Function CreateCreatedByNode(remark As RemarkBase) As XElement
        Return <createdBy><%= remark.CreatedBy %></createdBy>
    End Function

    Friend Shared Function CreateModifiedByNode(remark As RemarkBase) As XElement
        Return <modifiedBy><%= remark.ModifiedBy %></modifiedBy>
    End Function

    ''' <summary>
    ''' Takes the date itself instead of a remark; Nothing yields an empty element, the same
    ''' convention as CreateCreationDateNode.
    ''' </summary>
    Friend Shared Function CreateLastPublicationDateNode(lastPublicationDate As DateTime?) As XElement
        Return <lastPublicationDate><%= If(lastPublicationDate?.ToString("s"), String.Empty) %></lastPublicationDate>
    End Function

    ''' <summary>
    ''' Enum values throughout this class are written by member name, and the readers here parse
    ''' them back with Enum.Parse, so renaming a member makes older text fail to parse.
    ''' </summary>
    Friend Shared Function CreateStatusNode(remark As RemarkBase) As XElement
        Return <status><%= remark.Status.ToString() %></status>
    End Function

    ''' <summary>
    ''' Boolean.ToString writes "True" or "False" with a capital first letter.
    ''' </summary>
    Friend Shared Function CreateEnabledNode(isEnabled As Boolean) As XElement
        Return <enabled><%= isEnabled.ToString() %></enabled>
    End Function

    Friend Shared Function CreatePresentationTypeNode(remark As Remark) As XElement
        Return <presentationType><%= remark.PresentationType.ToString() %></presentationType>
    End Function

    Friend Shared Function CreateAutoCloseNode(remark As Remark) As XElement
        Return <autoClose><%= remark.AutoClose.ToString() %></autoClose>
    End Function

    ''' <summary>
    ''' Each ConfirmationType flag becomes its own boolean attribute, tested with HasFlag;
    ''' GetConfirmationType ORs back the flags whose attribute is true. Example: Read Or Affected
    ''' gives affected and read true and displayed false.
    ''' </summary>
    Friend Shared Function CreateConfirmationNode(requiredConfirmation As ConfirmationType) As XElement
        Return <confirmation affected=<%= requiredConfirmation.HasFlag(ConfirmationType.Affected) %> displayed=<%= requiredConfirmation.HasFlag(ConfirmationType.Displayed) %> read=<%= requiredConfirmation.HasFlag(ConfirmationType.Read) %>/>
    End Function

    ''' <summary>
    ''' The visible attribute records only whether the time is shown; the text comes from
    ''' GetTimeString, so under TimeSpecification.UTC the stored value is already converted to
    ''' universal time.
    ''' </summary>
    Friend Shared Function CreateStartTimeNode(showStartTime As Boolean, startTime As DateTime, timeSpecification As TimeSpecification) As XElement
        Return <startTime visible=<%= showStartTime.ToString() %>><%= GetTimeString(startTime, timeSpecification) %></startTime>
    End Function

    ''' <summary>
    ''' Built exactly like the start time node, so the same UTC conversion applies to the end time.
    ''' </summary>
    Friend Shared Function CreateEndTimeNode(showEndTime As Boolean, endTime As DateTime, timeSpecification As TimeSpecification) As XElement
        Return <endTime visible=<%= showEndTime.ToString() %>><%= GetTimeString(endTime, timeSpecification) %></endTime>
    End Function

    ''' <summary>
    ''' The enum is added as content, which LINQ to XML turns into text through ToString, giving the
    ''' member name that GetDateTime and the time readers parse with Enum.Parse.
    ''' </summary>
    Friend Shared Function CreateTimeSpecificationNode(timeSpecification As TimeSpecification) As XElement
        Return <timeSpecification><%= timeSpecification %></timeSpecification>
    End Function

    Friend Shared Function CreateIgnoreGlobalRestrictionsNode(remark As Remark) As XElement
        Return <ignoreGlobalRestrictions><%= remark.IgnoreGlobalRestrictions.ToString() %></ignoreGlobalRestrictions>
    End Function

    ''' <summary>
    ''' Starts with an empty reason element and lets CreateLocalizedString add one localization
    ''' child per language; writeAsText converts each stored XML text to plain text first.
    ''' </summary>
    Friend Shared Function CreateReasonNode(remark As RemarkBase, Optional writeAsText As Boolean = False) As XElement
        Dim reasonNode As XElement = <reason/>
        CreateLocalizedString(reasonNode, remark.Reason, writeAsText)
        Return reasonNode
    End Function

    ''' <summary>
    ''' Same construction as CreateReasonNode, applied to the message text.
    ''' </summary>
    Friend Shared Function CreateMessageNode(remark As RemarkBase, Optional writeAsText As Boolean = False) As XElement
        Dim messageNode As XElement = <message/>
        CreateLocalizedString(messageNode, remark.Message, writeAsText)
        Return messageNode
    End Function

    ''' <summary>
    ''' Returns Nothing when no duration is set; LINQ to XML ignores Nothing when it is added, so
    ''' the remark then simply has no insertionDuration element. A permanent duration is stored as
    ''' the literal "Infinity", otherwise as the inner value's ToString.
    ''' </summary>
    Friend Shared Function CreateInsertionDurationNode(remark As Remark) As XElement
        If remark.InsertionDuration Is Nothing Then
            Return Nothing
        Else
            Return <insertionDuration><%= If(remark.InsertionDuration.Value.IsPermanently, "Infinity", remark.InsertionDuration.Value.Value.ToString()) %></insertionDuration>
        End If
    End Function

    ''' <summary>
    ''' For a regular remark an unset countdown produces no element, whereas the StandaloneRemark
    ''' overload below writes "Infinity" for the same case, so absence means different things in the
    ''' two formats.
    ''' </summary>
    Friend Shared Function CreateFullscreenCountdownNode(remark As Remark) As XElement
        If remark.FullscreenCountdown Is Nothing Then
            Return Nothing
        Else
            Return <fullscreenCountdown><%= remark.FullscreenCountdown.ToString() %></fullscreenCountdown>
        End If
    End Function

    ''' <summary>
    ''' Always returns an element: the null-conditional call yields Nothing for an unset countdown,
    ''' which If replaces with "Infinity".
    ''' </summary>
    Friend Shared Function CreateFullscreenCountdownNode(remark As StandaloneRemark) As XElement
        Return <fullscreenCountdown><%= If(remark.FullscreenCountdown?.ToString(), "Infinity") %></fullscreenCountdown>
    End Function

    ''' <summary>
    ''' RemovalDate must have a value; reading Value of an empty Nullable throws
    ''' InvalidOperationException, so this is only for remarks that were removed.
    ''' </summary>
    Friend Shared Function CreateRemovalDateNode(remark As RemarkBase) As XElement
        Return <removalDate><%= remark.RemovalDate.Value.ToString("s") %></removalDate>
    End Function

    Friend Shared Function CreateRemovedByNode(remark As RemarkBase) As XElement
        Return <removedBy><%= remark.RemovedBy %></removedBy>
    End Function

    ''' <summary>
    ''' Like CreateRemovalDateNode, ArchivalDate must be set or reading Value throws
    ''' InvalidOperationException.
    ''' </summary>
    Friend Shared Function CreateArchivalDateNode(remark As RemarkBase) As XElement
        Return <archivalDate><%= remark.ArchivalDate.Value.ToString("s") %></archivalDate>
    End Function

    Friend Shared Function CreateArchivedByNode(remark As RemarkBase) As XElement
        Return <archivedBy><%= remark.ArchivedBy %></archivedBy>
    End Function

    ''' <summary>
    ''' The remark notice passes through EscapeLineBreaks before storage, whereas
    ''' CreateTemplateNoticeNode stores the template notice unchanged.
    ''' </summary>
    Friend Shared Function CreateNoticeNode(remark As RemarkBase) As XElement
        Return <notice><%= remark.Notice.EscapeLineBreaks() %></notice>
    End Function

    Friend Shared Function CreateIncludeInWebOutputNode(includeInWebOutput As Boolean) As XElement
        Return <includeInWebOutput><%= includeInWebOutput.ToString() %></includeInWebOutput>
    End Function

    ''' <summary>
    ''' The id is stored as plain content; Nothing gives an empty element.
    ''' </summary>
    Friend Shared Function CreateExternalIdNode(externalId As String) As XElement
        Return <externalId><%= externalId %></externalId>
    End Function

    Friend Shared Function CreateOriginNode(origin As String) As XElement
        Return <origin><%= origin %></origin>
    End Function

    Friend Shared Function CreateContentTypeNode(contentType As RemarkContentType) As XElement
        Return <contentType><%= contentType.ToString() %></contentType>
    End Function

    Friend Shared Function CreateTemplateNameNode(remarkTemplate As RemarkTemplate) As XElement
        Return <name><%= remarkTemplate.Name %></name>
    End Function

    Friend Shared Function CreateTemplateNoticeNode(remarkTemplate As RemarkTemplate) As XElement
        Return <notice><%= remarkTemplate.Notice %></notice>
    End Function

    ''' <summary>
    ''' A standalone remark without a timeout is written as "0" instead of being omitted, so zero
    ''' stands for no timeout; otherwise the timeout value's ToString is stored.
    ''' </summary>
    Friend Shared Function CreateTimeoutNode(remark As StandaloneRemark) As XElement
        Return <timeout><%= If(remark.HasTimeout, remark.Timeout.Value.ToString(), "0") %></timeout>
    End Function

    ''' <summary>
    ''' Tries the lowercase version attribute first and falls back to Version with a capital V, so
    ''' either spelling is accepted. If both are absent, Version.Parse receives Nothing or an empty
    ''' string and throws. Example: version="2.1" gives major 2 and minor 1.
    ''' </summary>
    Friend Shared Function GetRemarkNodeVersion(remarkNode As XElement) As Version
        Dim versionText As String = remarkNode.@version
        If String.IsNullOrEmpty(versionText) Then versionText = remarkNode.@Version
        Return Version.Parse(versionText)
    End Function

    ''' <summary>
    ''' Creates or overwrites the file at templatePath and writes the element with indentation. Any
    ''' failure, whether creating the file or serializing, is rethrown as the project's XmlException
    ''' with the path as argument and the original exception kept as inner exception.
    ''' </summary>
    Friend Shared Sub SaveXmlTemplate(remarkNode As XElement, templatePath As String)
        Try
            Using fs As FileStream = File.Create(templatePath)
                Using w As XmlWriter = XmlWriter.Create(fs, New XmlWriterSettings With {.Indent = True})
                    remarkNode.Save(w)
                End Using
            End Using
        Catch ex As Exception
            Throw New Exceptions.XmlException(Exceptions.XmlException.ExMsg.FileSaveException, "3932", ErrorSeverity.Highest, New String() {templatePath}, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Migrates a remark element one version at a time. Each pass asks versionHistory for the
    ''' version after the current one, applies that version's embedded stylesheet and continues from
    ''' the result until NextVersion returns Nothing; if the first lookup already returns Nothing
    ''' the input comes back unchanged. Example: if NextVersion yields 1.1 after 1.0, then 2.0, then
    ''' Nothing, an element at 1.0 is transformed by v1.1 and then by v2.0.
    ''' </summary>
    Friend Shared Function UpdateRemarkNode(remarkNode As XElement, initialVersion As Version, versionHistory As VersionHistory, xsltFolderName As String) As XElement
        Dim nextVersion As Version = versionHistory.NextVersion(initialVersion, False)

        Do While nextVersion IsNot Nothing
            ' A new document per step receives the transform output through its writer, and its
            ' Root becomes the input for the next step.
            Dim updatedTemplateDocument As XDocument = New XDocument

            Using w As XmlWriter = updatedTemplateDocument.CreateWriter
                Dim xslt As XslCompiledTransform = New XslCompiledTransform
                Dim currentAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()

                ' The resource name uses only major and minor, so build and revision numbers of a
                ' version play no part. For folder name Remark and version 2.1 the name ends in
                ' Version.Remark.v2.1.xslt.gz.
                Dim xsltResource As String =
                        String.Format("PRIRADEX.aws.Admin.Core.RemarkTemplate.Xml.Version.{0}.v{1}.{2}.xslt.gz",
                                      xsltFolderName, nextVersion.Major, nextVersion.Minor)

                ' GetManifestResourceStream returns Nothing for an unknown name; the GZipStream
                ' constructor then throws ArgumentNullException, which the catch below reports as
                ' StylesheetMissing.
                Dim resourceStream As Stream = currentAssembly.GetManifestResourceStream(xsltResource)

                Try
                    ' The stylesheet is decompressed while XslCompiledTransform loads it, so
                    ' corrupt data or invalid XSLT are reported the same way as a missing
                    ' resource, with the resource name as argument.
                    Using gzs As GZipStream = New GZipStream(resourceStream, CompressionMode.Decompress)
                        xslt.Load(XmlReader.Create(gzs))
                    End Using
                Catch ex As Exception
                    Throw New Exceptions.XmlException(Exceptions.XmlException.ExMsg.StylesheetMissing, "31B4", ErrorSeverity.Lower, {xsltResource}, ex)
                End Try

                Try
                    ' The current element is read through its own reader and the output goes into
                    ' the new document; any failure is wrapped as TransformationFailed naming the
                    ' resource.
                    xslt.Transform(remarkNode.CreateReader(), w)
                Catch ex As Exception
                    Throw New Exceptions.XmlException(Exceptions.XmlException.ExMsg.TransformationFailed, "E777", ErrorSeverity.Lower, {xsltResource}, ex)
                End Try
            End Using

            ' Root is read after End Using has disposed the writer, which completes the output in
            ' the document.
            remarkNode = updatedTemplateDocument.Root
            ' The next lookup starts from the version just applied, so the chain advances exactly
            ' one step per iteration.
            nextVersion = versionHistory.NextVersion(nextVersion, False)
        Loop

        Return remarkNode
    End Function

    ''' <summary>
    ''' Overload that keeps the stored XML text unchanged.
    ''' </summary>
    Friend Shared Sub CreateLocalizedString(node As XElement, value As MultilingualString)
        CreateLocalizedString(node, value, False)
    End Sub

    ''' <summary>
    ''' Appends children to node: first the default text under langid DEFAULT_LANGUAGE_ID, then one
    ''' per entry in Localizations, keyed by the culture Name such as de-CH. With writeAsText each
    ''' value goes through TextConverter.XmlToText; otherwise it is added as string content and
    ''' escaped by LINQ to XML. Existing children stay, so calling this twice on one node duplicates
    ''' every localization.
    ''' </summary>
    Friend Shared Sub CreateLocalizedString(node As XElement, value As MultilingualString, writeAsText As Boolean)
        node.Add(<localization langid=<%= DEFAULT_LANGUAGE_ID %>><%= If(writeAsText, TextConverter.XmlToText(value.Default), value.Default) %></localization>)
        For Each kvp As KeyValuePair(Of CultureInfo, LocalizedString) In value.Localizations
            node.Add(<localization langid=<%= kvp.Key.Name %>><%= If(writeAsText, TextConverter.XmlToText(kvp.Value.Value), kvp.Value.Value) %></localization>)
        Next
    End Sub

    ''' <summary>
    ''' Under UTC the value is converted with ToUniversalTime before formatting; any other
    ''' specification formats it as is. ToUniversalTime treats Local and Unspecified values as local
    ''' time and leaves Utc values alone, so in a zone two hours ahead a 14:30:00 value is written
    ''' as 12:30:00.
    ''' </summary>
    Friend Shared Function GetTimeString(time As DateTime, timeSpecification As TimeSpecification) As String
        Dim dateTimeString As String
        If timeSpecification = TimeSpecification.UTC Then dateTimeString = time.ToUniversalTime().ToString("s") Else dateTimeString = time.ToString("s")
        Return dateTimeString
    End Function

    ''' <summary>
    ''' Writes warnOnceOnly as an attribute and passes the remark's own TimeSpecification down, so
    ''' date-based warning times are converted the same way as the remark's start and end times.
    ''' </summary>
    Friend Shared Function CreateWarningsNode(remark As Remark, Optional writeMessageAsText As Boolean = False) As XElement
        'create node representing all warnings
        Dim warningsNode As XElement = <warnings warnOnceOnly=<%= remark.WarnOnceOnly.ToString() %>/>

        'create node representing warnings
        CreateWarnings(warningsNode, remark.Warnings, remark.TimeSpecification, writeMessageAsText)

        Return warningsNode
    End Function

    ''' <summary>
    ''' OfType keeps only values that are Warning instances, skipping Nothing entries or values of
    ''' other types.
    ''' </summary>
    Private Shared Sub CreateWarnings(node As XElement, warnings As WarningCollection, timeSpecification As TimeSpecification, writeMessageAsText As Boolean)
        For Each w As Warning In warnings.Values.OfType(Of Warning)()
            ' A Date time under UTC is cast to WarningTimeDate and converted to universal time;
            ' offsets and non-UTC dates use the time's own ToString. GetWarningTime reverses this
            ' with ToLocalTime, so a local 14:30 in a zone two hours ahead is stored as 12:30 and
            ' read back as 14:30.
            Dim warningNode As XElement =
                <warning id=<%= w.ID.ToString() %>>
                    <creationDate><%= w.CreationDate.ToString("s") %></creationDate>
                    <modificationDate><%= w.ModificationDate.ToString("s") %></modificationDate>
                    <time type=<%= w.Time.Type.ToString() %>><%= If(w.Time.Type = WarningTime.TimeType.Date AndAlso timeSpecification = TimeSpecification.UTC, DirectCast(w.Time, WarningTimeDate).Value.ToUniversalTime().ToString("s"), w.Time.ToString()) %></time>
                    <presentationType><%= w.PresentationType.ToString() %></presentationType>
                    <message/>
                </warning>

            ' The literal holds an empty message element as placeholder; it is found again and
            ' filled here, which keeps message in its fixed place after presentationType.
            CreateLocalizedString(warningNode.<message>.First(), w.Message, writeMessageAsText)

            node.Add(warningNode)
        Next
    End Sub

    ''' <summary>
    ''' Same pattern as CreateWarningsNode but the container has no attributes; each update is built
    ''' by CreateStatusUpdateNode with the remark's TimeSpecification.
    ''' </summary>
    Friend Shared Function CreateStatusUpdatesNode(remark As Remark, Optional writeMessageAsText As Boolean = False) As XElement
        Dim statusUpdatesNode As XElement = <statusUpdates/>

        'create node representing status updates
        CreateStatusUpdates(statusUpdatesNode, remark.StatusUpdates, remark.TimeSpecification, writeMessageAsText)

        Return statusUpdatesNode
    End Function

    Private Shared Sub CreateStatusUpdates(node As XElement, statusUpdates As StatusUpdateCollection, timeSpecification As TimeSpecification, writeMessageAsText As Boolean)
        ' As in the warnings loop, OfType drops values that are not StatusUpdate instances.
        For Each s As StatusUpdate In statusUpdates.Values.OfType(Of StatusUpdate)()
            Dim statusUpdateNode As XElement = CreateStatusUpdateNode(s, timeSpecification, writeMessageAsText)
            node.Add(statusUpdateNode)
        Next
    End Sub

    ''' <summary>
    ''' Builds one status update element. Because it takes the TimeSpecification as a parameter, a
    ''' single update can be serialized without its remark; GetStatusUpdateTime must be given the
    ''' same specification to undo the UTC conversion.
    ''' </summary>
    Friend Shared Function CreateStatusUpdateNode(statusUpdate As StatusUpdate, timeSpecification As TimeSpecification, Optional writeMessageAsText As Boolean = False) As XElement
        Dim statusUpdateNode As XElement =
            <statusUpdate id=<%= statusUpdate.ID.ToString() %>>
                <creationDate><%= statusUpdate.CreationDate.ToString("s") %></creationDate>
                <modificationDate><%= statusUpdate.ModificationDate.ToString("s") %></modificationDate>
                <time type=<%= statusUpdate.Time.Type.ToString() %>><%= If(statusUpdate.Time.Type = StatusUpdateTime.TimeType.Date AndAlso timeSpecification = TimeSpecification.UTC, DirectCast(statusUpdate.Time, StatusUpdateTimeDate).Value.ToUniversalTime().ToString("s"), statusUpdate.Time.ToString()) %></time>
                <presentationType><%= statusUpdate.PresentationType.ToString() %></presentationType>
                <message/>
            </statusUpdate>

        ' Fills the placeholder message element, as for warnings.
        CreateLocalizedString(statusUpdateNode.<message>.First(), statusUpdate.Message, writeMessageAsText)

        Return statusUpdateNode
    End Function

    ''' <summary>
    ''' Mobile status updates have no time or presentation type, so no TimeSpecification is passed;
    ''' the container uses the same statusUpdates name as for regular remarks.
    ''' </summary>
    Friend Shared Function CreateMobileStatusUpdatesNode(remark As MobileRemark, Optional messageAsText As Boolean = False) As XElement
        Dim statusUpdatesNode As XElement = <statusUpdates/>

        'create node representing status updates
        CreateMobileStatusUpdates(statusUpdatesNode, remark.StatusUpdates, messageAsText)

        Return statusUpdatesNode
    End Function

    Private Shared Sub CreateMobileStatusUpdates(statusUpdatesNode As XElement, statusUpdates As MobileStatusUpdateCollection, messageAsText As Boolean)
        For Each s As MobileStatusUpdate In statusUpdates.Values.OfType(Of MobileStatusUpdate)()
            Dim statusUpdateNode As XElement = CreateMobileStatusUpdateNode(s, messageAsText)
            statusUpdatesNode.Add(statusUpdateNode)
        Next
    End Sub

    ''' <summary>
    ''' Writes only id, the two dates and the message, the subset of CreateStatusUpdateNode without
    ''' time and presentationType.
    ''' </summary>
    Friend Shared Function CreateMobileStatusUpdateNode(statusUpdate As MobileStatusUpdate, Optional messageAsText As Boolean = False) As XElement
        Dim statusUpdateNode As XElement =
            <statusUpdate id=<%= statusUpdate.ID.ToString() %>>
                <creationDate><%= statusUpdate.CreationDate.ToString("s") %></creationDate>
                <modificationDate><%= statusUpdate.ModificationDate.ToString("s") %></modificationDate>
                <message/>
            </statusUpdate>

        CreateLocalizedString(statusUpdateNode.<message>.First(), statusUpdate.Message, messageAsText)

        Return statusUpdateNode
    End Function

#End Region 'CreateNode

#Region "Parse"

    ''' <summary>
    ''' Overload that reads message localizations as stored XML.
    ''' </summary>
    Friend Shared Function GetResolveMessage(node As XElement) As ResolveMessage
        Return GetResolveMessage(node, False)
    End Function

    ''' <summary>
    ''' Parses the element written by CreateResolveMessage; a Nothing node gives Nothing.
    ''' displayDuration and presentationType must be present and valid, since Integer.Parse and
    ''' Enum.Parse throw otherwise. The message stays Nothing unless at least one localization
    ''' exists, matching the writer, which leaves message empty when Content is Nothing.
    ''' </summary>
    Friend Shared Function GetResolveMessage(node As XElement, messageFromText As Boolean) As ResolveMessage
        If node Is Nothing Then Return Nothing

        Dim displayDuration As Integer = Integer.Parse(node.@displayDuration)
        Dim messagePresentationType As PresentationType = CType([Enum].Parse(GetType(PresentationType), node.@presentationType), PresentationType)
        Dim message As MultilingualString = Nothing
        If node.<message>.<localization>.FirstOrDefault() IsNot Nothing Then message = GetLocalizedText(node.<message>.First(), messageFromText)

        ' A missing creation or modification date falls back to DateTime.Now at parse time, so
        ' parsing the same XML twice can give different values.
        Dim creationDateNode As XElement = node.<creationDate>.FirstOrDefault()
        Dim creationDate As DateTime = DateTime.Now
        If creationDateNode IsNot Nothing Then
            ' The "s" text carries no offset, so DateTime.Parse returns a value of Kind
            ' Unspecified.
            creationDate = DateTime.Parse(creationDateNode.Value)
        End If

        Dim modificationDateNode As XElement = node.<modificationDate>.FirstOrDefault()
        Dim modificationDate As DateTime = DateTime.Now
        If modificationDateNode IsNot Nothing Then
            modificationDate = DateTime.Parse(modificationDateNode.Value)
        End If

        ' A missing contentType element keeps ResolveMessageContentType.Default; a present one
        ' must be a member name or a numeric value, which Enum.Parse also accepts.
        Dim contentTypeNode As XElement = node.<contentType>.FirstOrDefault()
        Dim contentType As ResolveMessageContentType = ResolveMessageContentType.Default
        If contentTypeNode IsNot Nothing Then
            contentType = CType([Enum].Parse(GetType(ResolveMessageContentType), contentTypeNode.Value), ResolveMessageContentType)
        End If

        ' startTime is required: First throws InvalidOperationException when it is absent, unlike
        ' the optional dates and content type. Its interpretation is left to
        ' ResolveMessageTime.TryParse.
        Dim startTime As ResolveMessageTime = ResolveMessageTime.TryParse(node.<startTime>.First())

        Return New ResolveMessage(displayDuration, messagePresentationType, message, startTime, contentType, creationDate,
                                  modificationDate)
    End Function

    Friend Shared Function GetMobileResolveMessage(node As XElement) As MobileResolveMessage
        Return GetMobileResolveMessage(node, False)
    End Function

    ''' <summary>
    ''' Same parsing as GetResolveMessage without presentationType, which the mobile writer never
    ''' emits.
    ''' </summary>
    Friend Shared Function GetMobileResolveMessage(node As XElement, messageFromText As Boolean) As MobileResolveMessage
        If node Is Nothing Then Return Nothing

        Dim displayDuration As Integer = Integer.Parse(node.@displayDuration)
        Dim message As MultilingualString = Nothing
        If node.<message>.<localization>.FirstOrDefault() IsNot Nothing Then message = GetLocalizedText(node.<message>.First(), messageFromText)

        Dim creationDateNode As XElement = node.<creationDate>.FirstOrDefault()
        Dim creationDate As DateTime = DateTime.Now
        If creationDateNode IsNot Nothing Then
            creationDate = DateTime.Parse(creationDateNode.Value)
        End If

        Dim modificationDateNode As XElement = node.<modificationDate>.FirstOrDefault()
        Dim modificationDate As DateTime = DateTime.Now
        If modificationDateNode IsNot Nothing Then
            modificationDate = DateTime.Parse(modificationDateNode.Value)
        End If

        Dim contentTypeNode As XElement = node.<contentType>.FirstOrDefault()
        Dim contentType As ResolveMessageContentType = ResolveMessageContentType.Default
        If contentTypeNode IsNot Nothing Then
            contentType = CType([Enum].Parse(GetType(ResolveMessageContentType), contentTypeNode.Value), ResolveMessageContentType)
        End If

        ' startTime is required here as well.
        Dim startTime As ResolveMessageTime = ResolveMessageTime.TryParse(node.<startTime>.First())

        Return New MobileResolveMessage(displayDuration, message, startTime, contentType, creationDate,
                                        modificationDate)
    End Function

#End Region 'Parse

#Region "Helper"

    Friend Shared Function CreateResolveMessage(resolveMessage As ResolveMessage) As XElement
        Return CreateResolveMessage(resolveMessage, False)
    End Function

    ''' <summary>
    ''' Writes the element GetResolveMessage reads, or Nothing for a Nothing message. The startTime
    ''' text is filled only for SpecificDate and stays empty for other types, which keep just the
    ''' type attribute. The specific date is formatted without any UTC conversion, unlike warning
    ''' and status update times.
    ''' </summary>
    Friend Shared Function CreateResolveMessage(resolveMessage As ResolveMessage, writeMessageAsText As Boolean) As XElement
        If resolveMessage Is Nothing Then Return Nothing

        Dim resolveMessageNode As XElement =
            <resolveMessage displayDuration=<%= resolveMessage.DisplayDuration.ToString() %> presentationType=<%= resolveMessage.PresentationType.ToString() %>>
                <creationDate><%= resolveMessage.CreationDate.ToString("s") %></creationDate>
                <modificationDate><%= resolveMessage.ModificationDate.ToString("s") %></modificationDate>
                <startTime type=<%= resolveMessage.StartTime.Type.ToString() %>><%= If(resolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate, resolveMessage.StartTime.Value.ToString("s"), String.Empty) %></startTime>
                <message/>
                <contentType><%= resolveMessage.ContentType.ToString() %></contentType>
            </resolveMessage>
        ' With Content Nothing the message element stays empty, which the reader turns back into a
        ' Nothing message.
        If resolveMessage.Content IsNot Nothing Then CreateLocalizedString(resolveMessageNode.<message>.First(), resolveMessage.Content, writeMessageAsText)
        Return resolveMessageNode
    End Function

    ''' <summary>
    ''' Reads the resolve message from the remark itself and mirrors CreateResolveMessage except
    ''' that presentationType is not written.
    ''' </summary>
    Friend Shared Function CreateMobileResolveMessageNode(remark As MobileRemark, Optional messageAsText As Boolean = False) As XElement
        If remark.ResolveMessage Is Nothing Then Return Nothing

        Dim resolveMessageNode As XElement =
            <resolveMessage displayDuration=<%= remark.ResolveMessage.DisplayDuration.ToString() %>>
                <creationDate><%= remark.ResolveMessage.CreationDate.ToString("s") %></creationDate>
                <modificationDate><%= remark.ResolveMessage.ModificationDate.ToString("s") %></modificationDate>
                <startTime type=<%= remark.ResolveMessage.StartTime.Type.ToString() %>><%= If(remark.ResolveMessage.StartTime.Type = ResolveMessageTime.TimeType.SpecificDate, remark.ResolveMessage.StartTime.Value.ToString("s"), String.Empty) %></startTime>
                <message/>
                <contentType><%= remark.ResolveMessage.ContentType.ToString() %></contentType>
            </resolveMessage>
        If remark.ResolveMessage.Content IsNot Nothing Then CreateLocalizedString(resolveMessageNode.<message>.First(), remark.ResolveMessage.Content, messageAsText)
        Return resolveMessageNode
    End Function

#End Region 'Helper

#Region "Xml Import"

#Region "Applications"

    ''' <summary>
    ''' Writes kill type and the once-per-application flag as attributes, then one group reference
    ''' per application group followed by one application reference per application. Only ids are
    ''' stored; GetApplicationGroupReference and GetApplicationReference resolve them again.
    ''' </summary>
    Friend Shared Function CreateApplicationsNode(remark As Remark) As XElement
        Dim applicationsNode As XElement = <applications killType=<%= remark.KillType.ToString() %> showOnlyOncePerApplication=<%= remark.ShowOnlyOncePerApplication.ToString() %>/>
        CreateApplicationGroups(applicationsNode, remark.ApplicationGroups)
        CreateApplications(applicationsNode, remark.Applications)
        Return applicationsNode
    End Function

    ''' <summary>
    ''' Same output for standalone remarks, which expose the same properties.
    ''' </summary>
    Friend Shared Function CreateApplicationsNode(remark As StandaloneRemark) As XElement
        Dim applicationsNode As XElement = <applications killType=<%= remark.KillType.ToString() %> showOnlyOncePerApplication=<%= remark.ShowOnlyOncePerApplication.ToString() %>/>
        CreateApplicationGroups(applicationsNode, remark.ApplicationGroups)
        CreateApplications(applicationsNode, remark.Applications)
        Return applicationsNode
    End Function

    ''' <summary>
    ''' Looks the id up in the global ApplicationGroups list; what happens for an unknown id is
    ''' decided by that list's indexer.
    ''' </summary>
    Friend Shared Function GetApplicationGroupReference(id As Guid) As ApplicationGroup
        Return ApplicationGroups.List(id)
    End Function

    Private Shared Sub CreateApplicationGroups(node As XElement, applicationGroups As ApplicationGroupCollection)
        For Each groupItem As ApplicationGroup In applicationGroups.Values
            node.Add(CreateApplicationGroupReference(groupItem))
        Next
    End Sub

    Friend Shared Function CreateApplicationGroupReference(ByVal group As ApplicationGroup) As XElement
        Return <group reference=<%= group.ID.ToString() %>/>
    End Function

    ''' <summary>
    ''' Same lookup for single applications in the global Applications list.
    ''' </summary>
    Friend Shared Function GetApplicationReference(id As Guid) As Application
        Return Applications.List(id)
    End Function

    Private Shared Sub CreateApplications(node As XElement, applications As ApplicationCollection)
        For Each applicationItem As Application In applications.Values
            node.Add(CreateApplicationReference(applicationItem))
        Next
    End Sub

    Friend Shared Function CreateApplicationReference(ByVal application As Application) As XElement
        Return <application reference=<%= application.ID.ToString() %>/>
    End Function

#End Region 'Applications

#Region "Network"

    ''' <summary>
    ''' Pool lookups by id used while parsing network restrictions.
    ''' </summary>
    Private Shared Function GetAddressGroupReference(id As Guid) As AddressGroup
        Return AddressGroups.List(id)
    End Function

    Private Shared Function GetAddressReference(id As Guid) As Address
        Return Addresses.List(id)
    End Function

    ''' <summary>
    ''' Reads group and address references under network/internetProtocol/addresses; the version
    ''' attribute of internetProtocol is not checked. Groups are collected before addresses, so the
    ''' result order differs from document order when they are interleaved. For global restrictions
    ''' the scope attribute is never read and each entry becomes Exclude; otherwise a missing or
    ''' unknown scope makes Enum.Parse throw.
    ''' </summary>
    Friend Shared Function GetNetworkRestrictions(restrictionsNode As XElement, Optional isGlobalRestriction As Boolean = False) As List(Of Restriction(Of NetworkPoolEntity))
        Dim networkRestrictions As List(Of Restriction(Of NetworkPoolEntity)) = New List(Of Restriction(Of NetworkPoolEntity))

        'Get all AddressGroup definitions (only high level restrictions)
        networkRestrictions.AddRange(restrictionsNode.<network>.<internetProtocol>.<addresses>.<group>.Select(Function(addressGroupNode As XElement) New Restriction(Of NetworkPoolEntity)(GetAddressGroupReference(New Guid(addressGroupNode.@reference)), If(isGlobalRestriction, RestrictionScope.Exclude, CType([Enum].Parse(GetType(RestrictionScope), addressGroupNode.@scope), RestrictionScope)))))

        'Get all Address definitions (only high level restrictions)
        networkRestrictions.AddRange(restrictionsNode.<network>.<internetProtocol>.<addresses>.<address>.Select(Function(addressNode As XElement) New Restriction(Of NetworkPoolEntity)(GetAddressReference(New Guid(addressNode.@reference)), If(isGlobalRestriction, RestrictionScope.Exclude, CType([Enum].Parse(GetType(RestrictionScope), addressNode.@scope), RestrictionScope)))))

        Return networkRestrictions
    End Function

    ''' <summary>
    ''' Builds the fixed network/internetProtocol/addresses skeleton, always with version 4, and
    ''' returns the network element, which GetNetworkRestrictions expects directly under the
    ''' restrictions element.
    ''' </summary>
    Friend Shared Function CreateNetworkRestrictionsNode(networkRestrictions As RestrictionCollection(Of NetworkPoolEntity)) As XElement
        Dim addressesNode As XElement =
            <network>
                <internetProtocol version="4">
                    <addresses></addresses>
                </internetProtocol>
            </network>
        CreateNetworkRestrictions(addressesNode, networkRestrictions)
        Return addressesNode
    End Function

    Private Shared Sub CreateNetworkRestrictions(networkNode As XElement,
                                                 networkRestrictions As RestrictionCollection(Of NetworkPoolEntity))
        For Each item As Restriction(Of NetworkPoolEntity) In networkRestrictions.Values
            CreateNetworkRestriction(networkNode, item)
        Next
    End Sub

    ''' <summary>
    ''' Addresses and address groups both go into the single addresses element, as address or group;
    ''' values of any other type add nothing and are lost on save.
    ''' </summary>
    Private Shared Sub CreateNetworkRestriction(networkNode As XElement, restriction As Restriction(Of NetworkPoolEntity))
        If TypeOf restriction.Value Is Address Then
            Dim addressNode As XElement = networkNode.<internetProtocol>.<addresses>.First()
            addressNode.Add(<address scope=<%= restriction.Scope.ToString() %> reference=<%= restriction.Value.ID.ToString() %>/>)
        ElseIf TypeOf restriction.Value Is AddressGroup Then
            Dim addressGroupNode As XElement = networkNode.<internetProtocol>.<addresses>.First()
            addressGroupNode.Add(<group scope=<%= restriction.Scope.ToString() %> reference=<%= restriction.Value.ID.ToString() %>/>)
        End If
    End Sub

#End Region 'Network

#Region "Directory Service"

    ''' <summary>
    ''' Indexes the configured directory services by id; QueryDirectoryServiceSource calls it only
    ''' after ContainsKey has found the id.
    ''' </summary>
    Friend Shared Function GetDirectoryServiceReference(id As String) As IDirectoryServiceSource
        Return Settings.Instance.DirectoryServices(id)
    End Function

    ''' <summary>
    ''' Picks the source in three steps: an id found in the configured directory services is used
    ''' directly, any other non-empty id is treated as a domain name for
    ''' ActiveDirectorySource.GetByDomainName, and an empty or missing id falls back to the domain
    ''' derived from the object identifier's value. The writers below emit the source attribute only
    ''' for settings sources, so their other entities take the last path.
    ''' </summary>
    Friend Shared Function QueryDirectoryServiceSource(sourceId As String, objectIdentifier As ObjectIdentifier) As IDirectoryServiceSource
        If Not String.IsNullOrEmpty(sourceId) Then
            If Settings.Instance.DirectoryServices.ContainsKey(sourceId) Then
                Return GetDirectoryServiceReference(sourceId)
            Else
                Return ActiveDirectorySource.GetByDomainName(sourceId)
            End If
        Else
            Return ActiveDirectorySource.GetDomainFromDistinguishedName(objectIdentifier.Value)
        End If
    End Function

    ''' <summary>
    ''' Reads user, group, computer and organisational unit entries, in that order. An entity
    ''' already in DirectoryServiceEntityCache is reused; otherwise one is built from the id and
    ''' name attributes and added to the cache, so parsing changes shared state even if the returned
    ''' list is discarded. For global restrictions the scope attribute is skipped and every entry
    ''' becomes Exclude.
    ''' </summary>
    Friend Shared Function GetDirectoryServiceObjectRestrictions(
        restrictionsNode As XElement, Optional isGlobalRestriction As Boolean = False
        ) As List(Of Restriction(Of DirectoryService.Entity))

        ' Keying by entity ID merges repeated listings of one entity into a single restriction,
        ' whose scope follows the Exclude-wins rule below.
        Dim directoryServiceObjectRestrictions As New Dictionary(Of Guid, Restriction(Of DirectoryService.Entity))

        For Each entityNode As XElement In restrictionsNode.<directoryService>.<entities>.<user>
            Dim identifier As ObjectIdentifier = ObjectIdentifier.Parse(entityNode.@objectIdentifier)
            Dim directoryServiceSource As IDirectoryServiceSource =
                    QueryDirectoryServiceSource(entityNode.@source, identifier)
            Dim scope As RestrictionScope = If(isGlobalRestriction, RestrictionScope.Exclude,
                                                CType([Enum].Parse(GetType(RestrictionScope), entityNode.@scope), RestrictionScope))

            ' For an entity found in the cache, the XML's id and name attributes are not used; the
            ' cached entity is taken as is.
            If DirectoryServiceEntityCache.ContainsEntity(directoryServiceSource.ID, identifier.Value) Then
                Dim entity As DirectoryService.Entity = DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(
                            identifier.Value)

                If Not directoryServiceObjectRestrictions.ContainsKey(entity.ID) Then
                    directoryServiceObjectRestrictions.Add(entity.ID, New Restriction(Of DirectoryService.Entity)(entity, scope))
                ElseIf scope = RestrictionScope.Exclude Then
                    directoryServiceObjectRestrictions(entity.ID).Scope = scope
                End If
            Else
                Dim entity As DirectoryService.User = New DirectoryService.User(New Guid(entityNode.@id), directoryServiceSource, entityNode.@name, identifier, Nothing)
                ' AddOrUpdate records the new entity in the shared cache before it is added to the
                ' result.
                DirectoryServiceEntityCache.AddOrUpdate(entity)
                directoryServiceObjectRestrictions.Add(entity.ID, New Restriction(Of DirectoryService.Entity)(entity, scope))
            End If
        Next

        ' Groups follow the same steps as users, creating a DirectoryService.Group when the cache
        ' has no match.
        For Each entityNode As XElement In restrictionsNode.<directoryService>.<entities>.<group>
            Dim identifier As ObjectIdentifier = ObjectIdentifier.Parse(entityNode.@objectIdentifier)
            Dim directoryServiceSource As IDirectoryServiceSource = QueryDirectoryServiceSource(
                entityNode.@source, identifier)
            Dim scope As RestrictionScope = If(isGlobalRestriction, RestrictionScope.Exclude,
                                                CType([Enum].Parse(GetType(RestrictionScope), entityNode.@scope), RestrictionScope))

            If DirectoryServiceEntityCache.ContainsEntity(directoryServiceSource.ID, identifier.Value) Then
                Dim entity As DirectoryService.Entity = DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(identifier.Value)

                If Not directoryServiceObjectRestrictions.ContainsKey(entity.ID) Then
                    directoryServiceObjectRestrictions.Add(entity.ID, New Restriction(Of DirectoryService.Entity)(entity, scope))
                ElseIf scope = RestrictionScope.Exclude Then
                    directoryServiceObjectRestrictions(entity.ID).Scope = scope
                End If
            Else
                Dim entity As DirectoryService.Group = New DirectoryService.Group(New Guid(entityNode.@id), directoryServiceSource, entityNode.@name, identifier, Nothing)
                DirectoryServiceEntityCache.AddOrUpdate(entity)
                directoryServiceObjectRestrictions.Add(entity.ID, New Restriction(Of DirectoryService.Entity)(entity, scope))
            End If
        Next

        ' Computers follow the same steps, creating a DirectoryService.Computer when the cache has
        ' no match.
        For Each entityNode As XElement In restrictionsNode.<directoryService>.<entities>.<computer>
            Dim identifier As ObjectIdentifier = ObjectIdentifier.Parse(entityNode.@objectIdentifier)
            Dim directoryServiceSource As IDirectoryServiceSource = QueryDirectoryServiceSource(
                entityNode.@source, identifier)
            Dim scope As RestrictionScope = If(isGlobalRestriction, RestrictionScope.Exclude,
                                                CType([Enum].Parse(GetType(RestrictionScope), entityNode.@scope), RestrictionScope))

            If DirectoryServiceEntityCache.ContainsEntity(directoryServiceSource.ID, identifier.Value) Then
                Dim entity As DirectoryService.Entity = DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(identifier.Value)

                If Not directoryServiceObjectRestrictions.ContainsKey(entity.ID) Then
                    directoryServiceObjectRestrictions.Add(entity.ID, New Restriction(Of DirectoryService.Entity)(entity, scope))
                ElseIf scope = RestrictionScope.Exclude Then
                    directoryServiceObjectRestrictions(entity.ID).Scope = scope
                End If
            Else
                Dim entity As DirectoryService.Computer = New DirectoryService.Computer(New Guid(entityNode.@id), directoryServiceSource, entityNode.@name, identifier, Nothing)
                DirectoryServiceEntityCache.AddOrUpdate(entity)
                directoryServiceObjectRestrictions.Add(entity.ID, New Restriction(Of DirectoryService.Entity)(entity, scope))
            End If
        Next

        ' Organisational units follow the same steps, creating a
        ' DirectoryService.OrganisationalUnit when the cache has no match.
        For Each entityNode As XElement In restrictionsNode.<directoryService>.<entities>.<organisationalUnit>
            Dim identifier As ObjectIdentifier = ObjectIdentifier.Parse(entityNode.@objectIdentifier)
            Dim directoryServiceSource As IDirectoryServiceSource = QueryDirectoryServiceSource(
                entityNode.@source, identifier)
            Dim scope As RestrictionScope = If(isGlobalRestriction, RestrictionScope.Exclude,
                                                CType([Enum].Parse(GetType(RestrictionScope), entityNode.@scope), RestrictionScope))

            If DirectoryServiceEntityCache.ContainsEntity(directoryServiceSource.ID, identifier.Value) Then
                Dim entity As DirectoryService.Entity = DirectoryServiceEntityCache.Cache(directoryServiceSource.ID)(identifier.Value)

                If Not directoryServiceObjectRestrictions.ContainsKey(entity.ID) Then
                    directoryServiceObjectRestrictions.Add(entity.ID, New Restriction(Of DirectoryService.Entity)(entity, scope))
                ElseIf scope = RestrictionScope.Exclude Then
                    directoryServiceObjectRestrictions(entity.ID).Scope = scope
                End If
            Else
                Dim entity As DirectoryService.OrganisationalUnit = New DirectoryService.OrganisationalUnit(New Guid(entityNode.@id), directoryServiceSource, entityNode.@name, identifier, Nothing)
                DirectoryServiceEntityCache.AddOrUpdate(entity)
                directoryServiceObjectRestrictions.Add(entity.ID, New Restriction(Of DirectoryService.Entity)(entity, scope))
            End If
        Next

        ' One restriction per distinct entity ID.
        Return directoryServiceObjectRestrictions.Values.ToList()
    End Function

    ''' <summary>
    ''' Returns only the entities element; GetDirectoryServiceObjectRestrictions looks for it under
    ''' a directoryService element, so it has to be placed there.
    ''' </summary>
    Friend Shared Function CreateDirectoryServiceObjectRestrictionsNode(directoryServiceObjectRestrictions As RestrictionCollection(Of DirectoryService.Entity)) As XElement
        Dim DirectoryServiceRestrictionsNode As XElement = <entities/>
        CreateDirectoryServiceObjectRestrictions(DirectoryServiceRestrictionsNode, directoryServiceObjectRestrictions)
        Return DirectoryServiceRestrictionsNode
    End Function

    ''' <summary>
    ''' The runtime type of the value selects the element name; any other entity type is skipped and
    ''' therefore not saved.
    ''' </summary>
    Private Shared Sub CreateDirectoryServiceObjectRestriction(
        entitiesNode As XElement, restriction As Restriction(Of DirectoryService.Entity))
        If TypeOf restriction.Value Is DirectoryService.User Then
            entitiesNode.Add(CreateDirectoryServiceRestrictionUser(restriction.Scope, DirectCast(restriction.Value, DirectoryService.User)))
        ElseIf TypeOf restriction.Value Is DirectoryService.Group Then
            entitiesNode.Add(CreateDirectoryServiceRestrictionGroup(restriction.Scope, DirectCast(restriction.Value, DirectoryService.Group)))
        ElseIf TypeOf restriction.Value Is DirectoryService.Computer Then
            entitiesNode.Add(CreateDirectoryServiceRestrictionComputer(restriction.Scope, DirectCast(restriction.Value, DirectoryService.Computer)))
        ElseIf TypeOf restriction.Value Is DirectoryService.OrganisationalUnit Then
            entitiesNode.Add(CreateDirectoryServiceRestrictionOrganisationalUnit(restriction.Scope, DirectCast(restriction.Value, DirectoryService.OrganisationalUnit)))
        End If
    End Sub

    Private Shared Sub CreateDirectoryServiceObjectRestrictions(entitiesNode As XElement, directoryServiceObjectRestrictions As RestrictionCollection(Of DirectoryService.Entity))
        For Each item As Restriction(Of DirectoryService.Entity) In directoryServiceObjectRestrictions.Values
            CreateDirectoryServiceObjectRestriction(entitiesNode, item)
        Next
    End Sub

    ''' <summary>
    ''' Writes scope, id, name and the object identifier's value. SetAttributeValue adds source
    ''' afterwards, and only for settings sources; otherwise QueryDirectoryServiceSource derives the
    ''' domain from the identifier when the XML is read.
    ''' </summary>
    Private Shared Function CreateDirectoryServiceRestrictionUser(scope As RestrictionScope, entity As DirectoryService.User) As XElement
        Dim node As XElement = <user scope=<%= scope.ToString() %> id=<%= entity.ID.ToString() %> name=<%= entity.Name %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>/>
        With node
            If entity.Source.IsSettingsSource Then .SetAttributeValue("source", entity.Source.ID.ToString())
        End With
        Return node
    End Function

    ''' <summary>
    ''' Same layout as the user element under the name group.
    ''' </summary>
    Private Shared Function CreateDirectoryServiceRestrictionGroup(scope As RestrictionScope, entity As DirectoryService.Group) As XElement
        Dim node As XElement = <group scope=<%= scope.ToString() %> id=<%= entity.ID.ToString() %> name=<%= entity.Name %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>/>
        With node
            If entity.Source.IsSettingsSource Then .SetAttributeValue("source", entity.Source.ID.ToString())
        End With
        Return node
    End Function

    ''' <summary>
    ''' Same layout as the user element under the name computer.
    ''' </summary>
    Private Shared Function CreateDirectoryServiceRestrictionComputer(scope As RestrictionScope, entity As DirectoryService.Computer) As XElement
        Dim node As XElement = <computer scope=<%= scope.ToString() %> id=<%= entity.ID.ToString() %> name=<%= entity.Name %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>/>
        With node
            If entity.Source.IsSettingsSource Then .SetAttributeValue("source", entity.Source.ID.ToString())
        End With
        Return node
    End Function

    ''' <summary>
    ''' Same layout as the user element under the name organisationalUnit.
    ''' </summary>
    Private Shared Function CreateDirectoryServiceRestrictionOrganisationalUnit(scope As RestrictionScope, entity As DirectoryService.OrganisationalUnit) As XElement
        Dim node As XElement = <organisationalUnit scope=<%= scope.ToString() %> id=<%= entity.ID.ToString() %> name=<%= entity.Name %> objectIdentifier=<%= entity.ObjectIdentifier.Value %>/>
        With node
            If entity.Source.IsSettingsSource Then .SetAttributeValue("source", entity.Source.ID.ToString())
        End With
        Return node
    End Function

#End Region 'Directory Service

#Region "Directory Service Attributes"

    ''' <summary>
    ''' Same scheme as GetNetworkRestrictions for group and attribute references under
    ''' directoryService/attributes: groups come first in the result, and global restrictions are
    ''' forced to Exclude without reading scope.
    ''' </summary>
    Friend Shared Function GetDirectoryServiceAttributeRestrictions(restrictionsNode As XElement, Optional isGlobalRestriction As Boolean = False) As List(Of Restriction(Of AttributePoolEntity))
        Dim directoryServiceAttributeRestrictions As List(Of Restriction(Of AttributePoolEntity)) = New List(Of Restriction(Of AttributePoolEntity))

        'Get all AttributeGroup definitions (only high level restrictions)
        directoryServiceAttributeRestrictions.AddRange(restrictionsNode.<directoryService>.<attributes>.<group>.Select(Function(attributeGroupNode As XElement) New Restriction(Of AttributePoolEntity)(GetAttributeGroupReference(New Guid(attributeGroupNode.@reference)), If(isGlobalRestriction, RestrictionScope.Exclude, CType([Enum].Parse(GetType(RestrictionScope), attributeGroupNode.@scope), RestrictionScope)))))

        'Get all Attribute definitions (only high level restrictions)
        directoryServiceAttributeRestrictions.AddRange(restrictionsNode.<directoryService>.<attributes>.<attribute>.Select(Function(attributeNode As XElement) New Restriction(Of AttributePoolEntity)(GetAttributeReference(New Guid(attributeNode.@reference)), If(isGlobalRestriction, RestrictionScope.Exclude, CType([Enum].Parse(GetType(RestrictionScope), attributeNode.@scope), RestrictionScope)))))

        Return directoryServiceAttributeRestrictions
    End Function

    ''' <summary>
    ''' Returns the attributes element, which must sit under the same directoryService element as
    ''' the entities for GetDirectoryServiceAttributeRestrictions to find it.
    ''' </summary>
    Friend Shared Function CreateDirectoryServiceAttributeRestrictionsNode(directoryServiceAttributeRestrictions As RestrictionCollection(Of AttributePoolEntity)) As XElement
        Dim DirectoryServiceAttributeRestrictionsNode As XElement = <attributes/>
        CreateDirectoryServiceAttributeRestrictions(DirectoryServiceAttributeRestrictionsNode, directoryServiceAttributeRestrictions)
        Return DirectoryServiceAttributeRestrictionsNode
    End Function

    Private Shared Sub CreateDirectoryServiceAttributeRestrictions(attributesNode As XElement, directoryServiceAttributeRestrictions As RestrictionCollection(Of AttributePoolEntity))
        For Each item As Restriction(Of AttributePoolEntity) In directoryServiceAttributeRestrictions.Values
            CreateDirectoryServiceAttributeRestriction(attributesNode, item)
        Next
    End Sub

    ''' <summary>
    ''' Attribute values become attribute elements and AttributeGroup values group elements;
    ''' anything else is skipped.
    ''' </summary>
    Private Shared Sub CreateDirectoryServiceAttributeRestriction(attributesNode As XElement, restriction As Restriction(Of AttributePoolEntity))
        If TypeOf restriction.Value Is Attribute Then
            attributesNode.Add(
                    <attribute scope=<%= restriction.Scope.ToString() %> reference=<%= restriction.Value.ID.ToString() %>/>)
        ElseIf TypeOf restriction.Value Is AttributeGroup Then
            attributesNode.Add(
                    <group scope=<%= restriction.Scope.ToString() %> reference=<%= restriction.Value.ID.ToString() %>/>)
        End If
    End Sub

    ''' <summary>
    ''' Attribute pool lookups by id used by GetDirectoryServiceAttributeRestrictions.
    ''' </summary>
    Private Shared Function GetAttributeGroupReference(id As Guid) As AttributeGroup
        Return AttributeGroups.List(id)
    End Function

    Private Shared Function GetAttributeReference(id As Guid) As Attribute
        Return Attributes.List(id)
    End Function

#End Region 'Directory Service Attributes

#Region "Email Addresses"

    Private Shared Function GetEmailAddressReference(id As Guid) As EmailAddress
        Return EmailAddresses.List(id)
    End Function

    Private Shared Function GetEmailAddressGroupReference(id As Guid) As EmailAddressGroup
        Return EmailAddressGroups.List(id)
    End Function

    ''' <summary>
    ''' Resolves email address references first, then group references. Unlike the Teams reader, the
    ''' node must not be Nothing, and New Guid throws when a reference is missing or malformed.
    ''' </summary>
    Friend Shared Function GetEmailRecipients(emailRecipientsNode As XElement) As List(Of EmailPoolEntity)
        Dim recipients As List(Of EmailPoolEntity) = New List(Of EmailPoolEntity)

        recipients.AddRange(emailRecipientsNode.<emailAddress>.Select(Function(emailAddressNode As XElement) GetEmailAddressReference(New Guid(emailAddressNode.@reference))))

        recipients.AddRange(emailRecipientsNode.<group>.Select(Function(emailAddressGroupNode As XElement) GetEmailAddressGroupReference(New Guid(emailAddressGroupNode.@reference))))

        Return recipients
    End Function

    ''' <summary>
    ''' Recipients carry no scope, only a reference; the element names emailAddress and group are
    ''' the ones GetEmailRecipients selects.
    ''' </summary>
    Friend Shared Function CreateEmailRecipientsNode(recipients As EmailPoolEntityCollection) As XElement
        Dim EmailRecipientsNode As XElement = <emailRecipients/>
        CreateEmailRecipients(EmailRecipientsNode, recipients)
        Return EmailRecipientsNode
    End Function

    Private Shared Sub CreateEmailRecipients(emailRecipientsNode As XElement, recipients As EmailPoolEntityCollection)
        For Each emailRecipient As EmailPoolEntity In recipients.Values
            CreateEmailRecipient(emailRecipientsNode, emailRecipient)
        Next
    End Sub

    Private Shared Sub CreateEmailRecipient(emailRecipientsNode As XElement, emailRecipient As EmailPoolEntity)
        If TypeOf emailRecipient Is EmailAddress Then
            emailRecipientsNode.Add(
                    <emailAddress reference=<%= emailRecipient.ID.ToString() %>/>)
        ElseIf TypeOf emailRecipient Is EmailAddressGroup Then
            emailRecipientsNode.Add(<group reference=<%= emailRecipient.ID.ToString() %>/>)
        End If
    End Sub

#End Region 'Email Addresses

#Region "Microsoft Teams"

    Private Shared Function GetMicrosoftTeamsChannelReference(id As Guid) As MicrosoftTeamsChannel
        Return MicrosoftTeamsChannels.List(id)
    End Function

    Private Shared Function GetMicrosoftTeamsGroupReference(id As Guid) As MicrosoftTeamsGroup
        Return MicrosoftTeamsGroups.List(id)
    End Function

    ''' <summary>
    ''' A Nothing node yields an empty list, so a remark without a Teams element parses without
    ''' error; channels are resolved before groups.
    ''' </summary>
    Friend Shared Function GetMicrosoftTeamsRecipients(teamsRecipientsNode As XElement) As List(Of MicrosoftTeamsPoolEntity)
        Dim recipients As List(Of MicrosoftTeamsPoolEntity) = New List(Of MicrosoftTeamsPoolEntity)
        If teamsRecipientsNode Is Nothing Then Return recipients

        recipients.AddRange(teamsRecipientsNode.<channel>.Select(Function(teamsChannel As XElement) GetMicrosoftTeamsChannelReference(New Guid(teamsChannel.@reference))))

        recipients.AddRange(teamsRecipientsNode.<group>.Select(Function(teamsGroup As XElement) GetMicrosoftTeamsGroupReference(New Guid(teamsGroup.@reference))))

        Return recipients
    End Function

    ''' <summary>
    ''' Adds one channel or group reference per recipient; other pool entity types add nothing.
    ''' </summary>
    Friend Shared Function CreateMicrosoftTeamsRecipientsNode(recipients As MicrosoftTeamsPoolEntityCollection) As XElement
        Dim microsoftTeamsRecipientsNode As XElement = <microsoftTeamsRecipients/>
        For Each microsoftTeamsRecipient As MicrosoftTeamsPoolEntity In recipients.Values
            CreateMicrosoftTeamsRecipient(microsoftTeamsRecipientsNode, microsoftTeamsRecipient)
        Next
        Return microsoftTeamsRecipientsNode
    End Function

    Private Shared Sub CreateMicrosoftTeamsRecipients(microsoftTeamsRecipientsNode As XElement, recipients As MicrosoftTeamsPoolEntityCollection)
        For Each microsoftTeamsRecipient As MicrosoftTeamsPoolEntity In recipients.Values
            CreateMicrosoftTeamsRecipient(microsoftTeamsRecipientsNode, microsoftTeamsRecipient)
        Next
    End Sub

    Private Shared Sub CreateMicrosoftTeamsRecipient(microsoftTeamsRecipientsNode As XElement, microsoftTeamsRecipient As MicrosoftTeamsPoolEntity)
        If TypeOf microsoftTeamsRecipient Is MicrosoftTeamsChannel Then
            microsoftTeamsRecipientsNode.Add(
                    <channel reference=<%= microsoftTeamsRecipient.ID.ToString() %>/>)
        ElseIf TypeOf microsoftTeamsRecipient Is MicrosoftTeamsGroup Then
            microsoftTeamsRecipientsNode.Add(<group reference=<%= microsoftTeamsRecipient.ID.ToString() %>/>)
        End If
    End Sub

#End Region 'Microsoft Teams

#Region "Registry"

    ''' <summary>
    ''' Reads group and entry references directly under the registry child; a Nothing restrictions
    ''' node gives an empty list. Scope handling matches the network and attribute readers, with
    ''' groups first in the result.
    ''' </summary>
    Friend Shared Function GetRegistryRestrictions(restrictionsNode As XElement, Optional isGlobalRestriction As Boolean = False) As List(Of Restriction(Of RegistryPoolEntity))
        Dim registryRestrictions As List(Of Restriction(Of RegistryPoolEntity)) = New List(Of Restriction(Of RegistryPoolEntity))
        If restrictionsNode Is Nothing Then Return registryRestrictions

        'Get all RegistryGroup definitions
        registryRestrictions.AddRange(restrictionsNode.<registry>.<group>.Select(Function(registryGroupNode As XElement) New Restriction(Of RegistryPoolEntity)(GetRegistryGroupReference(New Guid(registryGroupNode.@reference)), If(isGlobalRestriction, RestrictionScope.Exclude, CType([Enum].Parse(GetType(RestrictionScope), registryGroupNode.@scope), RestrictionScope)))))

        'Get all RegistryEntry definitions
        registryRestrictions.AddRange(restrictionsNode.<registry>.<entry>.Select(Function(registryEntryNode As XElement) New Restriction(Of RegistryPoolEntity)(GetRegistryEntryReference(New Guid(registryEntryNode.@reference)), If(isGlobalRestriction, RestrictionScope.Exclude, CType([Enum].Parse(GetType(RestrictionScope), registryEntryNode.@scope), RestrictionScope)))))

        Return registryRestrictions
    End Function

    ''' <summary>
    ''' The returned registry element belongs directly under the restrictions element, where
    ''' GetRegistryRestrictions looks for it.
    ''' </summary>
    Friend Shared Function CreateRegistryRestrictionsNode(registryRestrictions As RestrictionCollection(Of RegistryPoolEntity)) As XElement
        Dim registryNode As XElement = <registry/>
        CreateRegistryRestrictions(registryNode, registryRestrictions)
        Return registryNode
    End Function

    ''' <summary>
    ''' RegistryEntry values become entry elements and RegistryGroup values group elements; other
    ''' types are skipped.
    ''' </summary>
    Private Shared Sub CreateRegistryRestriction(registryNode As XElement, restriction As Restriction(Of RegistryPoolEntity))
        If TypeOf restriction.Value Is RegistryEntry Then
            registryNode.Add(
                    <entry scope=<%= restriction.Scope.ToString() %> reference=<%= restriction.Value.ID.ToString() %>/>)
        ElseIf TypeOf restriction.Value Is RegistryGroup Then
            registryNode.Add(
                    <group scope=<%= restriction.Scope.ToString() %> reference=<%= restriction.Value.ID.ToString() %>/>)
        End If
    End Sub

    Private Shared Sub CreateRegistryRestrictions(node As XElement, registryRestrictions As RestrictionCollection(Of RegistryPoolEntity))
        For Each item As Restriction(Of RegistryPoolEntity) In registryRestrictions.Values
            CreateRegistryRestriction(node, item)
        Next
    End Sub

    ''' <summary>
    ''' A comparison type of Key means no value comparison, and Nothing is returned. When the value
    ''' comparison type is Any, the element text is ignored and the value defaults to Nothing, 0UI
    ''' or 0UL, depending on the registry value type.
    ''' </summary>
    Friend Shared Function GetRegistryComparisonValue(comparisonNode As XElement) As RegistryComparisonValue
        ' The type attribute decides whether the value child is read at all; Enum.Parse throws if
        ' the attribute is missing or names no member.
        If CType([Enum].Parse(GetType(RegistryComparisonType), comparisonNode.@type), RegistryComparisonType) = RegistryComparisonType.Key Then
            Return Nothing
        Else
            ' valueType selects the concrete comparison class below, while comparisonType only
            ' decides whether the element text is read.
            Dim valueType As RegistryValueType = CType([Enum].Parse(GetType(RegistryValueType), comparisonNode.<value>.@type), RegistryValueType)
            Dim comparisonType As RegistryValueComparisonType = CType([Enum].Parse(GetType(RegistryValueComparisonType), comparisonNode.<value>.@comparisonType), RegistryValueComparisonType)
            Dim name As String = comparisonNode.<value>.@name
            Dim value As String = Nothing
            Select Case valueType
                Case RegistryValueType.String, RegistryValueType.ExpandableString
                    value = If(comparisonType = RegistryValueComparisonType.Any, Nothing, comparisonNode.<value>.Value)
                    Return New RegistryComparisonValueString(name, value, valueType, comparisonType)
                Case RegistryValueType.DWord
                    ' DWord text must be a decimal number within the UInteger range; a negative or
                    ' larger value makes UInteger.Parse throw.
                    Dim iValue As UInteger = If(comparisonType = RegistryValueComparisonType.Any, 0UI, UInteger.Parse(comparisonNode.<value>.Value))
                    Return New RegistryComparisonValueInteger(name, iValue, valueType, comparisonType)
                Case RegistryValueType.MultiString
                    ' The text goes through UnescapeLineBreaks and is split at Environment.NewLine
                    ' with StringSplitOptions.None, so empty lines survive; example: a, an empty
                    ' line and b separated by line breaks give three entries a, empty and b.
                    Dim mValue As String() = If(comparisonType = RegistryValueComparisonType.Any, Nothing, comparisonNode.<value>.Value.UnescapeLineBreaks().Split(New String() {Environment.NewLine}, StringSplitOptions.None))
                    Return New RegistryComparisonValueMultiLineString(name, mValue, valueType, comparisonType)
                Case RegistryValueType.QWord
                    ' QWord uses ULong, so the text must be an unsigned 64-bit decimal number.
                    Dim ulValue As ULong = If(comparisonType = RegistryValueComparisonType.Any, 0UL, ULong.Parse(comparisonNode.<value>.Value))
                    Return New RegistryComparisonValueLong(name, ulValue, valueType, comparisonType)
                Case RegistryValueType.Binary
                    value = If(comparisonType = RegistryValueComparisonType.Any, Nothing, comparisonNode.<value>.Value)
                    Return New RegistryComparisonValueBinary(name, value, valueType, comparisonType)
                ' Any other value type is handled like Binary and keeps the raw element text.
                Case Else
                    value = If(comparisonType = RegistryValueComparisonType.Any, Nothing, comparisonNode.<value>.Value)
                    Return New RegistryComparisonValueBinary(name, value, valueType, comparisonType)
            End Select
        End If
    End Function

    ''' <summary>
    ''' Registry entry pool lookup by id.
    ''' </summary>
    Friend Shared Function GetRegistryEntryReference(id As Guid) As RegistryEntry
        Return RegistryEntries.List(id)
    End Function

    Private Shared Function GetRegistryGroupReference(id As Guid) As RegistryGroup
        Return RegistryGroups.List(id)
    End Function

#End Region 'Registry

#Region "Mobile Remark Specific Elements"

    ''' <summary>
    ''' Writes one category element per reference with id, caption and path; SetAttributeValue then
    ''' adds remarkGroupId after them.
    ''' </summary>
    Friend Shared Function CreateCategoriesNode(remark As MobileRemark) As XElement
        Dim categoriesNode As XElement = <categories/>
        CreateCategories(categoriesNode, remark.Categories)
        Return categoriesNode
    End Function

    Private Shared Sub CreateCategories(categoriesNode As XElement, categories As CategoryReferenceCollection)
        For Each category As CategoryReference In categories.Values
            Dim categoryNode As XElement = <category id=<%= category.ID.ToString() %> caption=<%= category.Caption %> path=<%= category.Path %>/>
            With categoryNode
                .SetAttributeValue("remarkGroupId", category.RemarkGroupId.ToString())
            End With
            categoriesNode.Add(categoryNode)
        Next
    End Sub

    ''' <summary>
    ''' ToList parses every registration option immediately, so format errors surface here instead
    ''' of on later enumeration.
    ''' </summary>
    Friend Shared Function GetRegistrationOptionReferences(registrationOptionsNode As XElement, remarkGroup As MobileRemarkGroup) As IEnumerable(Of RegistrationOptionReference)
        Return registrationOptionsNode.<registrationOption>.
            Select(Function(registrationOptionNode As XElement) GetRegistrationOptionReference(registrationOptionNode, remarkGroup)).
            ToList()
    End Function

    ''' <summary>
    ''' New Guid and Enum.Parse throw on a missing or malformed id or type. A blank or missing
    ''' remarkGroupId falls back to the ID of the remarkGroup passed in; CreateRegistrationOptions
    ''' always writes the attribute.
    ''' </summary>
    Private Shared Function GetRegistrationOptionReference(registrationOptionNode As XElement, remarkGroup As MobileRemarkGroup) As RegistrationOptionReference
        Dim id As Guid = New Guid(registrationOptionNode.@id)
        Dim optionType As RegistrationOptionType = CType([Enum].Parse(GetType(RegistrationOptionType), registrationOptionNode.@type), RegistrationOptionType)
        Dim caption As String = registrationOptionNode.@caption
        ' Guid is a value type, so Nothing gives Guid.Empty; both branches below overwrite it.
        Dim registrationGroupId As Guid = Nothing
        If String.IsNullOrWhiteSpace(registrationOptionNode.@remarkGroupId) Then
            registrationGroupId = remarkGroup.ID
        Else
            registrationGroupId = Guid.Parse(registrationOptionNode.@remarkGroupId)
        End If
        Return New RegistrationOptionReference(id, optionType, caption, registrationGroupId)
    End Function

    Friend Shared Function CreateRegistrationOptionsNode(remark As MobileRemark) As XElement
        Dim registrationOptionsNode As XElement = <registrationOptions/>
        CreateRegistrationOptions(registrationOptionsNode, remark.RegistrationOptions)
        Return registrationOptionsNode
    End Function

    Private Shared Sub CreateRegistrationOptions(registrationOptionsNode As XElement, registrationOptions As RegistrationOptionReferenceCollection)
        For Each registrationOption As RegistrationOptionReference In registrationOptions.Values
            ' Writes id, type name and caption, then remarkGroupId, which the reader uses when
            ' present.
            Dim registrationOptionNode As XElement = <registrationOption id=<%= registrationOption.ID.ToString() %> type=<%= registrationOption.Type.ToString() %> caption=<%= registrationOption.Caption %>/>
            With registrationOptionNode
                .SetAttributeValue("remarkGroupId", registrationOption.RemarkGroupId.ToString())
            End With
            registrationOptionsNode.Add(registrationOptionNode)
        Next
    End Sub

#End Region 'Mobile Remark Specific Elements

#Region "Remark Notifications"

    ''' <summary>
    ''' Adds one fragment element per entry, in the collection's enumeration order, directly to
    ''' node.
    ''' </summary>
    Friend Shared Sub CreateExportedExternalFragments(node As XElement, exportedRemarkFragments As ExportedRemarkFragmentCollection)
        For Each kvp As KeyValuePair(Of Guid, ExportedRemarkFragment) In exportedRemarkFragments
            CreateExportedExternalFragment(node, kvp.Value)
        Next
    End Sub

    ''' <summary>
    ''' The literal always contains a contentId and an empty recipients element. A Guid.Empty
    ''' content id removes contentId, and each recipient is appended under recipients; a fragment
    ''' without recipients keeps the empty recipients element.
    ''' </summary>
    Private Shared Sub CreateExportedExternalFragment(exportedExternalFragmentsNode As XContainer, exportedExternalFragment As ExportedRemarkFragment)
        Dim remarkFragmentNode As XElement =
            <exportedExternalFragment id=<%= exportedExternalFragment.ID.ToString() %>>
                <contentType><%= exportedExternalFragment.ContentType.ToString() %></contentType>
                <contentId><%= exportedExternalFragment.ContentId.ToString() %></contentId>
                <recipients/>
            </exportedExternalFragment>

        With remarkFragmentNode
            'Remove empty contentId node
            If exportedExternalFragment.ContentId = Guid.Empty Then .<contentId>.First().Remove()
            For Each kvp As KeyValuePair(Of Guid, ExternalRecipientInformation) In exportedExternalFragment.Recipients
                ' The recipients element is looked up again for each recipient; it exists exactly
                ' once because it comes from the literal.
                CreateExportedExternalFragmentRecipient(.<recipients>.First(), kvp.Value)
            Next
        End With
        exportedExternalFragmentsNode.Add(remarkFragmentNode)
    End Sub

    ''' <summary>
    ''' Stores the reference id, the recipient type name and the last send date in the "s" pattern,
    ''' without time zone information.
    ''' </summary>
    Private Shared Sub CreateExportedExternalFragmentRecipient(recipientsNode As XElement, recipient As ExternalRecipientInformation)
        Dim recipientNode As XElement =
            <recipient reference=<%= recipient.ID.ToString() %> type=<%= recipient.RecipientType.ToString() %>>
                <lastSendDate><%= recipient.LastSendDate.ToString("s") %></lastSendDate>
            </recipient>
        recipientsNode.Add(recipientNode)
    End Sub

#End Region 'Remark Notifications

#End Region 'Xml Import

#Region "General Data"

    ''' <summary>
    ''' Offset parses the value as an Integer, Date parses it as a date, and any other type gives a
    ''' plain WarningTime that ignores the value. Both type and timeSpecificationString must name
    ''' enum members, or Enum.Parse throws.
    ''' </summary>
    Friend Shared Function GetWarningTime(timeSpecificationString As String, type As String, value As String) As WarningTime
        Select Case CType([Enum].Parse(GetType(WarningTime.TimeType), type), WarningTime.TimeType)
            Case WarningTime.TimeType.Offset
                Return New WarningTimeOffset(Integer.Parse(value))
            Case WarningTime.TimeType.Date
                If CType([Enum].Parse(GetType(TimeSpecification), timeSpecificationString), TimeSpecification) = TimeSpecification.UTC Then
                    ' ToLocalTime treats the parsed Unspecified value as UTC, undoing the
                    ' ToUniversalTime applied when warnings are written; example: stored 12:30:00
                    ' read in a zone two hours ahead becomes 14:30:00.
                    Return New WarningTimeDate(DateTime.Parse(value).ToLocalTime())
                Else
                    ' Non-UTC dates are returned as parsed, with Kind Unspecified, whereas
                    ' GetDateTime marks such values Local.
                    Return New WarningTimeDate(DateTime.Parse(value))
                End If
            Case Else
                Return New WarningTime()
        End Select
    End Function

    ''' <summary>
    ''' Same rules as GetWarningTime, applied to status update times.
    ''' </summary>
    Friend Shared Function GetStatusUpdateTime(timeSpecificationString As String, type As String, value As String) As StatusUpdateTime
        Select Case CType([Enum].Parse(GetType(StatusUpdateTime.TimeType), type), StatusUpdateTime.TimeType)
            Case StatusUpdateTime.TimeType.Offset
                Return New StatusUpdateTimeOffset(Integer.Parse(value))
            Case StatusUpdateTime.TimeType.Date
                If CType([Enum].Parse(GetType(TimeSpecification), timeSpecificationString), TimeSpecification) = TimeSpecification.UTC Then
                    Return New StatusUpdateTimeDate(DateTime.Parse(value).ToLocalTime())
                Else
                    Return New StatusUpdateTimeDate(DateTime.Parse(value))
                End If
            Case Else
                Return New StatusUpdateTime()
        End Select
    End Function

#Region "Dates"

    ''' <summary>
    ''' Overload taking the specification as text; Enum.Parse throws if it is not a member name.
    ''' </summary>
    Friend Shared Function GetDateTime(timeSpecificationString As String, dateTimeString As String) As DateTime
        Return GetDateTime(CType([Enum].Parse(GetType(TimeSpecification), timeSpecificationString), TimeSpecification), dateTimeString)
    End Function

    ''' <summary>
    ''' Under UTC the parsed value is shifted to local time; otherwise the clock time is kept and
    ''' only the Kind is set to Local. Example in a zone two hours ahead: 12:30:00 gives 14:30:00
    ''' under UTC and 12:30:00 Local otherwise. Text ending in Z or an offset is already converted
    ''' to Local by DateTime.Parse, and ToLocalTime leaves it unchanged.
    ''' </summary>
    Friend Shared Function GetDateTime(timeSpecification As TimeSpecification, dateTimeString As String) As DateTime
        Dim parsedDate As DateTime = DateTime.Parse(dateTimeString)
        If timeSpecification = TimeSpecification.UTC Then
            Return parsedDate.ToLocalTime()
        Else
            parsedDate = DateTime.SpecifyKind(parsedDate, DateTimeKind.Local)
            Return parsedDate
        End If
    End Function

#End Region 'Dates

#Region "Texts"

    ''' <summary>
    '''   Returns
    '''   the
    '''   site
    '''   specific
    '''   texts
    '''   containing
    '''   the
    '''   serialized
    '''   XML
    '''   parts
    '''   associated
    '''   with
    '''   the
    '''   language.
    ''' </summary>
    ''' <param name="node"> The XElement containing the XML text. </param>
    Friend Shared Function GetLocalizedText(node As XElement) As MultilingualString
        ' Overload that treats localization values as stored XML rather than plain text.
        Return GetLocalizedText(node, False)
    End Function

    ''' <summary>
    '''   Returns
    '''   the
    '''   site
    '''   specific
    '''   texts
    '''   containing
    '''   the
    '''   serialized
    '''   XML
    '''   parts
    '''   associated
    '''   with
    '''   the
    '''   language.
    ''' </summary>
    ''' <param name="node"> The XElement containing the XML text. </param>
    Friend Shared Function GetLocalizedText(node As XElement, fromText As Boolean) As MultilingualString
        Dim value As MultilingualString = New MultilingualString()
        ' A localization with langid DEFAULT_LANGUAGE_ID is required, since First throws
        ' InvalidOperationException otherwise. Every localization needs a langid attribute,
        ' because Equals is called on its value and a missing attribute gives Nothing.
        Dim defaultValue As String = node.<localization>.First(Function(l As XElement) l.@langid.Equals(DEFAULT_LANGUAGE_ID)).Value
        ' With fromText, TextConverter.TextToXmlString turns plain text into XML text, the reverse
        ' of the XmlToText step in CreateLocalizedString; in both cases line breaks are normalised
        ' before storing.
        value.Default = TextConverter.NormalizeLineBreaksInTextXml(If(fromText, TextConverter.TextToXmlString(defaultValue), defaultValue))
        For Each localization As XElement In node.<localization>.
            Where(Function(l As XElement) Not l.@langid.Equals(DEFAULT_LANGUAGE_ID))
            ' Each other entry is keyed by CultureInfo.GetCultureInfo of its langid, which throws
            ' CultureNotFoundException for an unknown culture name.
            value.Localizations.Add(New LocalizedString(CultureInfo.GetCultureInfo(localization.@langid), TextConverter.NormalizeLineBreaksInTextXml(If(fromText, TextConverter.TextToXmlString(localization.Value), localization.Value))))
        Next
        Return value
    End Function

#End Region 'Texts

#End Region 'General Data

#Region "Impact"

    Friend Shared Function GetImpact(node As XElement) As Impact
        If node Is Nothing Then Return Nothing
        ' Missing or empty counts become 0, while present ones must be integers. Example:
        ' affected="5" with no displayed or read attribute gives counts 5, 0 and 0. A Nothing node
        ' returns Nothing.
        Return New Impact(If(String.IsNullOrEmpty(node.@affected), 0, Integer.Parse(node.@affected)), If(String.IsNullOrEmpty(node.@displayed), 0, Integer.Parse(node.@displayed)), If(String.IsNullOrEmpty(node.@read), 0, Integer.Parse(node.@read)))
    End Function

    Friend Shared Function CreateImpact(impact As Impact) As XElement
        ' All three counts are always written, so data produced here never relies on GetImpact's
        ' defaults.
        Return <impact affected=<%= impact.AffectedCount.ToString() %> displayed=<%= impact.DisplayedCount.ToString() %> read=<%= impact.ReadCount.ToString() %>/>
    End Function

#End Region 'Impact

#Region "Confirmation Type"

    Friend Shared Function GetConfirmationType(node As XElement) As ConfirmationType
        ' Starts from None, which is also the result for a Nothing node.
        Dim value As ConfirmationType = ConfirmationType.None
        If node Is Nothing Then Return value

        ' Each attribute must be present; Boolean.Parse accepts True or true alike and throws on
        ' Nothing. Example: read true, displayed false and affected true give Read Or Affected.
        If Boolean.Parse(node.@read) Then value = value Or ConfirmationType.Read
        If Boolean.Parse(node.@displayed) Then value = value Or ConfirmationType.Displayed
        If Boolean.Parse(node.@affected) Then value = value Or ConfirmationType.Affected

        Return value
    End Function

#End Region 'Confirmation Type

#Region "Tags"

    Friend Shared Function GetTags(tagsNode As XElement) As HashSet(Of Tag)
        ' One Tag per tag element from its text; a Nothing node gives an empty set, and
        ' HashSet.Add drops tags that Tag's equality considers equal.
        Dim tags As HashSet(Of Tag) = New HashSet(Of Tag)
        If tagsNode Is Nothing Then Return tags

        For Each tagNode As XElement In tagsNode.<tag>
            tags.Add(New Tag(tagNode.Value))
        Next

        Return tags
    End Function

    Friend Shared Function CreateTagsNode(tags As TagsCollection) As XElement
        Dim tagsNode As XElement = <tags/>
        ' Only each tag's Content is written; the collection's string keys are not stored.
        For Each kvp As KeyValuePair(Of String, Tag) In tags
            tagsNode.Add(CreateTagNode(kvp.Value))
        Next
        Return tagsNode
    End Function

    Friend Shared Function CreateTagNode(tag As Tag) As XElement
        Return <tag><%= tag.Content %></tag>
    End Function

#End Region 'Tags

#End Region 'Methods

#Region "Helper"

    Friend Shared Function GenerateLastUpdateTimestamp() As String
        ' UTC time as 16 digits: four for the year, two each for month, day, hour in 24-hour form,
        ' minute and second, then two for hundredths of a second. The fixed width with the most
        ' significant part first makes these strings sort in time order when compared as text.
        Return DateTime.UtcNow.ToString("yyyyMMddHHmmssff")
    End Function

#End Region

End Class
