' Reads and writes mobile remark templates as XML files whose root element is named mobileRemark
' and carries a version attribute. LoadMobileRemark goes through LoadXmlTemplateRemarkNode to
' validate and open the file. It compares the stored version with the latest one in
' MobileRemarkTemplateVersionHistory, upgrades older nodes through XmlRemarkDataProcessor, and
' rejects newer ones. Then it copies each element into a fresh MobileRemark of the given group.
' SaveMobileRemark builds the same element set at the latest version, so a saved template can be
' loaded back without an upgrade.
Imports System.IO
Imports System.Xml
Imports System.Xml.Linq
''' <summary>
''' Contains static methods for loading and saving remark templates that comply to the version schema as described in MobileRemarkTemplateVersionHistory.xml.
''' </summary>
Public Class MobileRemarkTemplateXmlFile

    Public Shared Function LoadMobileRemark(ByVal templatePath As String, ByVal mobileRemarkGroup As MobileRemarkGroup) As MobileRemark
        Dim remarkNode As XElement = LoadXmlTemplateRemarkNode(xmlTemplatePath:=templatePath, nodeName:="mobileRemark")

        Dim remarkVersion As Version = XmlRemarkDataProcessor.GetRemarkNodeVersion(RemarkNode:=remarkNode)

        ' Only LessThan and GreaterThan are handled, so an equal version falls through and the
        ' node is read unchanged.
        Select Case ExtensionMethods.CompareTo(remarkVersion, MobileRemarkTemplateVersionHistory.Instance.LatestVersion, False)
            Case VersionComparison.LessThan
                ' The upgraded node replaces the one read from disk, so every read below sees the
                ' latest element layout.
                remarkNode = XmlRemarkDataProcessor.UpdateRemarkNode(remarkNode,
                                                                     remarkVersion,
                                                                     MobileRemarkTemplateVersionHistory.Instance,
                                                                     "MobileRemark")
            Case VersionComparison.GreaterThan
                Throw New ArgumentException("The specified remark template was created with a newer PRIRADEX-aws version and therefore cannot be loaded with this version. (9830)")

        End Select

        ' A new Guid is made on each load, so loading one template twice gives two remarks with
        ' different IDs.
        Dim [rem] As MobileRemark = MobileRemark.CreateRemark(Guid.NewGuid, mobileRemarkGroup)

        ' Local is kept when the element is missing or blank; otherwise Enum.Parse is
        ' case-sensitive and throws on an unknown name.
        Dim _timeSpecification As TimeSpecification = TimeSpecification.Local

        ' The VB XML Value property returns the first matching element's value, or Nothing when
        ' there is none, which is why the blank checks below also cover missing elements.
        Dim _timeSpecificationValue As String = remarkNode.Elements(("timeSpecification")).Value

        If Not String.IsNullOrWhiteSpace(value:=_timeSpecificationValue) Then
            _timeSpecification = CType([Enum].Parse(enumType:=GetType(TimeSpecification), value:=_timeSpecificationValue), TimeSpecification)
        End If

        [rem].TimeSpecification = _timeSpecification

        'start- and end-time are both variables, depending on TimeSpecification and whether an absolute time is set
        'if this is the case they are saved as strings in this format: YYYY-MM-DDTHH:mm:ss ... for instance: 2012-03-22T14:23:00 Z
        'Z is the Zulu (Greenwich mean) time, which is neccessary to indicate that this is not a local time

        [rem].StartTime = XmlRemarkDataProcessor.GetDateTime(timeSpecification:=_timeSpecification, dateTimeString:=remarkNode.Elements("startTime").Value)
        [rem].EndTime = XmlRemarkDataProcessor.GetDateTime(timeSpecification:=_timeSpecification, dateTimeString:=remarkNode.Elements("endTime").Value)

        ' The reason element is required: First throws InvalidOperationException when it is
        ' absent.
        Dim _reason As MultilingualString = XmlRemarkDataProcessor.GetLocalizedText(remarkNode.Elements("reason").First)

        ' Values are copied into the remark's existing Reason object instead of replacing it, so
        ' the default and each localization are transferred separately.
        [rem].Reason.Default = _reason.Default

        'add all extra reason localizations
        For Each loc As LocalizedString In _reason.Localizations.Values
            [rem].Reason.Localizations.Add(loc)
        Next

        Dim _message As MultilingualString = XmlRemarkDataProcessor.GetLocalizedText(remarkNode.Elements("message").First, True)

        [rem].Message.Default = _message.Default

        'add all extra message localizations
        For Each loc As LocalizedString In _message.Localizations.Values
            [rem].Message.Localizations.Add(loc)
        Next

        Dim externalIdString As String = remarkNode.Elements(("externalId")).Value

        If Not String.IsNullOrWhiteSpace(value:=externalIdString) Then
            ' The ID is stored trimmed, so " A12 " becomes "A12".
            [rem].ExternalId = externalIdString.Trim
        End If

        Dim _includeInWebOutput As String = remarkNode.Elements(("includeInWebOutput")).Value

        If Not String.IsNullOrWhiteSpace(value:=_includeInWebOutput) Then
            ' Boolean.Parse accepts "True" or "False" in any case and throws FormatException on
            ' anything else.
            [rem].IncludeInWebOutput = Boolean.Parse(_includeInWebOutput)
        End If

        ' Each statusUpdate needs an id attribute that parses as a Guid, a creationDate that
        ' DateTime.Parse accepts in the current culture, and a message element, or the whole load
        ' throws.
        Dim _statusUpdates = (From statusUpdate In remarkNode.Elements("statusUpdates").Elements("statusUpdate")
               Select New MobileStatusUpdate(New Guid(statusUpdate.@id),
                                                       DateTime.Parse(statusUpdate.Elements(("creationDate")).Value),
                                                       XmlRemarkDataProcessor.GetLocalizedText(statusUpdate.Elements(("message")).First, True))).ToList

        If _statusUpdates.Any Then
            [rem].StatusUpdates.AddOrUpdate(_statusUpdates)
        End If

        ' The visible attribute is read from the first startTime element; a missing attribute
        ' gives Nothing and leaves the default ShowStartTime.
        Dim _showStart As String = remarkNode.Elements("startTime").@visible

        If Not String.IsNullOrWhiteSpace(value:=_showStart) Then
            [rem].ShowStartTime = Boolean.Parse(_showStart)
        End If

        Dim _showEnd As String = remarkNode.Elements("endTime").@visible

        If Not String.IsNullOrWhiteSpace(value:=_showEnd) Then
            [rem].ShowEndTime = Boolean.Parse(_showEnd)
        End If

        Dim _notice As String = remarkNode.Elements(("notice")).Value

        If Not String.IsNullOrWhiteSpace(value:=_notice) Then
            [rem].Notice = _notice.UnescapeLineBreaks
        End If

        ' FirstOrDefault passes Nothing when the file has no resolveMessage, and the remark's
        ' ResolveMessage is only replaced when a message comes back.
        Dim _resolveMessage As MobileResolveMessage = XmlRemarkDataProcessor.GetMobileResolveMessage(remarkNode.Elements(("resolveMessage")).FirstOrDefault, True)

        If _resolveMessage IsNot Nothing Then
            [rem].ResolveMessage = _resolveMessage
        End If

        ' The confirmation requirement comes from the group, not from the file.
        [rem].RequiredConfirmation = mobileRemarkGroup.RequiredConfirmation

        ' A blank or missing remarkGroupId falls back to the group's ID. For example, a category
        ' with only id, caption and path is linked to the group passed in. A non-blank value must
        ' parse as a Guid.
        Dim _categories = (From category In remarkNode.Elements("categories").Elements("category")
                      Select New CategoryReference(id:=New Guid(category.@id),
                                                  caption:=category.@caption,
                                                  path:=category.@path,
                                                  remarkGroupId:=If(String.IsNullOrWhiteSpace(value:=category.@remarkGroupId), mobileRemarkGroup.ID, Guid.Parse(category.@remarkGroupId)))).ToList

        If _categories.Any Then
            [rem].Categories.AddOrUpdate(_categories)
        End If

        Dim registrationOptions As List(Of RegistrationOptionReference) = XmlRemarkDataProcessor.GetRegistrationOptionReferences(remarkNode.Elements(("registrationOptions")).FirstOrDefault, mobileRemarkGroup).ToList

        If registrationOptions.Any Then
            [rem].RegistrationOptions.AddOrUpdate(registrationOptions)
        End If

        Dim enabled As String = remarkNode.Elements(("enabled")).Value

        ' A missing or empty enabled element keeps the remark's default Enabled value.
        If Not String.IsNullOrEmpty(value:=enabled) Then
            [rem].Enabled = Boolean.Parse(value:=enabled)
        End If

        ' Unlike the other collections, tags are added without a count check, and Nothing is
        ' passed when there is no tags element.
        [rem].Tags.AddOrUpdate(XmlRemarkDataProcessor.GetTags(remarkNode.Elements(("tags")).FirstOrDefault))

        Dim contentType As XElement = remarkNode.Elements(XName.Get("contentType")).FirstOrDefault

        If contentType IsNot Nothing Then
            ' The element's text must match a RemarkContentType name exactly, or Enum.Parse
            ' throws.
            [rem].ContentType = CType([Enum].Parse(enumType:=GetType(RemarkContentType), value:=contentType.Value), RemarkContentType)
        End If

        Return [rem]
    End Function

    ''' <summary>
    ''' Saves a MobileRemark to the specified Template file.
    ''' </summary>
    ''' <remarks>Both MobileRemark and MobileRemarkTemplate files are made from the same XML structure, except that the templates do not contain a "language"-element/files are saved to .iaatemplate format, whereas MobileRemarks are saved to .rem format.</remarks>
    ''' <param name="remark">The MobileRemark that is to be saved as a template.</param>
    ''' <param name="templatePath">The path of the new template file.</param>
    Public Shared Sub SaveMobileRemark(ByVal remark As MobileRemark, ByVal templatePath As String)
        Dim RemarkNode As XElement = <mobileRemark version=<%= MobileRemarkTemplateVersionHistory.Instance.LatestVersion.ToString(2) %>/>

        ' The loader looks up children by name, so the order of these Add calls sets the file
        ' layout but does not affect loading.
        With RemarkNode
            .Add(XmlRemarkDataProcessor.CreateEnabledNode(remark.Enabled))
            .Add(XmlRemarkDataProcessor.CreateStartTimeNode(remark.ShowStartTime, remark.StartTime, remark.TimeSpecification))
            .Add(XmlRemarkDataProcessor.CreateEndTimeNode(remark.ShowEndTime, remark.EndTime, remark.TimeSpecification))
            .Add(XmlRemarkDataProcessor.CreateTimeSpecificationNode(timeSpecification:=remark.TimeSpecification))
            .Add(XmlRemarkDataProcessor.CreateReasonNode(remark, False))
            .Add(XmlRemarkDataProcessor.CreateMessageNode(remark, True))
            .Add(XmlRemarkDataProcessor.CreateNoticeNode(remark))
            .Add(XmlRemarkDataProcessor.CreateIncludeInWebOutputNode(includeInWebOutput:=remark.IncludeInWebOutput))
            .Add(XmlRemarkDataProcessor.CreateExternalIdNode(externalId:=remark.ExternalId))
            .Add(XmlRemarkDataProcessor.CreateContentTypeNode(contentType:=remark.ContentType))
            .Add(XmlRemarkDataProcessor.CreateMobileStatusUpdatesNode(remark, True))

            ' The resolveMessage element is left out when there is none, which matches the
            ' loader's FirstOrDefault read.
            If remark.ResolveMessage IsNot Nothing Then
                .Add(XmlRemarkDataProcessor.CreateMobileResolveMessageNode(remark, True))
            End If

            .Add(XmlRemarkDataProcessor.CreateCategoriesNode(remark:=remark))
            .Add(XmlRemarkDataProcessor.CreateRegistrationOptionsNode(remark:=remark))
            .Add(XmlRemarkDataProcessor.CreateTagsNode(remark.Tags))

            XmlRemarkDataProcessor.SaveXmlTemplate(RemarkNode, templatePath)
        End With
    End Sub


    ''' <summary>
    ''' Checks the path and extension first, then parses the file and returns its root element only
    ''' if that root is named nodeName.
    ''' </summary>
    Private Shared Function LoadXmlTemplateRemarkNode(ByVal xmlTemplatePath As String, ByVal nodeName As String) As XElement
        Dim templateFile As FileInfo = New FileInfo(xmlTemplatePath)

        If Not templateFile.Exists Then Throw New ArgumentException("The specified message template file does not exist. (D6C3)")
        ' FileInfo.Extension includes the leading dot, and it is compared with the constant
        ' without regard to case.
        If Not String.Equals(templateFile.Extension, Constants.RemarkXmlTemplateFileExtension, StringComparison.InvariantCultureIgnoreCase) Then Throw New ArgumentException("The specified message template has an invalid file extension. (F1FD)")

        Dim RemarkNode As XElement
        Try
            ' FileShare.Read lets other readers open the file at the same time, and CloseInput
            ' makes disposing the reader also close the file stream.
            Using externalReader As XmlReader = XmlReader.Create(input:=templateFile.Open(mode:=FileMode.Open, access:=FileAccess.Read, share:=FileShare.Read), settings:=New XmlReaderSettings With {.CloseInput = True})
                ' XDocument.Element only matches the root element, so a file whose root has
                ' another name yields Nothing.
                RemarkNode = XDocument.Load(externalReader).Element(nodeName)
                If RemarkNode Is Nothing Then Throw New ArgumentException("Message template does not contain the correct message type. (CD17)")
            End Using
        Catch argEx As ArgumentException
            ' ArgumentExceptions, including the root-name check above, are rethrown unchanged.
            ' Other failures, such as malformed XML or I/O errors, are wrapped in an XmlException
            ' that keeps the original as the inner exception.
            Throw
        Catch ex As Exception
            Throw New XmlException("An unexpected error occured while loading the message template. (CF00)", ex)
        End Try

        Return RemarkNode
    End Function

End Class
