' Builds the signed XML document for one standalone remark that is shown as a single notification.
' The constructors store the licence, Standalone execution mode, remark and timeout. Save
' assembles a root with licence, settings and an empty remarks container, then adds the optional
' execution timeout and the remark. Unless the option is None it encrypts the document, then signs
' it in every case and writes the string to the writer. The file can only be written, because Load
' throws.
Imports System.IO
Imports System.Xml.Linq
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.Utils

Namespace Publish.Xml
''' <summary>
''' Represents a standalone xml file, that will be shown as single notifications. 
''' E.g. for force shutdown actions.
''' </summary>
Friend Class StandaloneXmlFile
    Inherits XmlFileBase

#Region "Public Properties"
    ''' <summary>
    ''' Set from the constructor argument, but Save takes the timeout it writes from the remark's
    ''' own Timeout.
    ''' </summary>
    Public Property ExecutionTimeout As Integer?
    ''' <summary>
    ''' Must be set before Save, which dereferences it; the licence-only constructor leaves it
    ''' Nothing.
    ''' </summary>
    Public Property StandaloneRemark As StandaloneRemark

#End Region

#Region "Constructors / Destructors"
    Sub New(licence As Licence)
        _licence = licence
        ' This mode is what ends up in settings/executionMode.
        _executionMode = Core.ExecutionMode.Standalone
    End Sub

    Sub New(licence As Licence, remark As StandaloneRemark, executionTimeout As Integer?)
        Me.New(licence)
        _executionTimeout = executionTimeout
        _standaloneRemark = remark
    End Sub

#End Region

#Region "Public Methods"

    Public Overrides Function GetVersion() As Version
        ' Fixed format version, written as the root's version attribute.
        Return New Version(1, 6, 0, 8)
    End Function

    Public Overrides Sub Load(sr As StreamReader, remarkGroup As RemarkGroupBase, Optional customKey As SecureString = Nothing)
        Throw New NotImplementedException()
    End Sub

    Public Overrides Sub Save(sw As StreamWriter, encryptionOption As EncryptionOption, publishRemarkTags As Boolean, Optional customKey As SecureString = Nothing)
        Dim doc = New XDocument()
        With doc

            'root element with standard attributes like version, licence, execution mode, line break indicator, and an empty remark container list
            .AddFirst(<root version=<%= GetVersion() %>>
                          <licence>
                              <type><%= Licence.LicenceType %></type>
                              <registeredName><%= Licence.Licencee %></registeredName>
                          </licence>
                          <settings>
                              <executionMode><%= ExecutionMode.ToString %></executionMode>
                              <lineBreakIndicator>❴⏎❵</lineBreakIndicator>
                          </settings>
                          <remarks></remarks>
                      </root>)

            'execution timeout of standalone remark
            If _standaloneRemark.HasTimeout Then
                ' executionTimeout is appended after lineBreakIndicator inside settings, and only
                ' when the remark has a timeout.
                Dim settings = doc.<root>.<settings>.First()
                settings.Add(<executionTimeout><%= _standaloneRemark.Timeout.Value.ToString %></executionTimeout>)
            End If

            'remark
            Dim remarks = doc.<root>.<remarks>.First()
            ' The remarks container holds exactly one remark.
            remarks.Add(CreateRemark(_standaloneRemark))

            Dim iv As Byte() = Nothing
            If encryptionOption <> EncryptionOption.None Then
                ' Any option other than None encrypts doc here and returns an IV for the signing
                ' step; with None, iv stays Nothing.
                iv = XmlSecurity.EncryptXml(doc, CStr(Nothing), False)
            End If

            ' Signing happens in every case, after any encryption.
            Dim xmlString = XmlSecurity.GenerateSignedXmlString(doc, iv)

            sw.Write(xmlString)
            ' Flushing pushes the text into the underlying stream, so the caller can copy it
            ' immediately.
            sw.Flush()
        End With
    End Sub

#End Region

    Private Function CreateRemark(remark As StandaloneRemark) As XElement
        ' A missing FullscreenCountdown is written as the text Infinity; reason and message start
        ' empty and are filled below.
        Dim element = <remark id=<%= remark.Id.ToString %> type=<%= remark.Type.ToString %>>
                          <fullscreenCountdown><%= If(remark.FullscreenCountdown Is Nothing, "Infinity", remark.FullscreenCountdown.Value.ToString) %></fullscreenCountdown>
                          <reason/>
                          <message/>
                      </remark>

        'localized strings
        With element
            CreateLocalizedString(.Elements(XName.Get("reason")).First, remark.Reason)
            ' The message is written as localized rich text, while the reason above is plain
            ' localized text.
            CreateLocalizedRichTextString(.Elements(XName.Get("message")).First, remark.Message)
        End With

        'applications / application groups
        With element
            ' The applications element is added only when the remark names at least one
            ' application or application group.
            If remark.Applications.Count > 0 OrElse remark.ApplicationGroups.Count > 0 Then
                Dim applications = <applications killType=<%= remark.KillType.ToString %> showOnlyOncePerApplication=<%= remark.ShowOnlyOncePerApplication.ToString %>></applications>

                ' LastNode is message at this point, so applications is placed after it.
                .LastNode.AddAfterSelf(applications)

                Dim allApplications As New Dictionary(Of Guid, Application)
                allApplications.AddRange(remark.Applications)

                For Each appGroup In remark.ApplicationGroups.Values
                    For Each app In appGroup.Applications.Values
                        ' Applications are merged by ID: the directly listed ones first, then
                        ' group members not yet present. For example, app A listed directly and in
                        ' a group together with B yields A and B once each.
                        If Not allApplications.ContainsKey(app.ID) Then
                            allApplications.Add(app.ID, app)
                        End If
                    Next
                Next

                For Each app In allApplications.Values
                    applications.Add(CreateApplication(app))
                Next
            End If
        End With

        Return element
    End Function

End Class
End Namespace
