' Base for the XML client files that the publishers write. It holds the XDocument together with
' the licence, version and execution mode. It also provides helpers that turn applications and
' multilingual strings into elements through VB XML literals. Subclasses supply Load to read a
' stored file back for a remark group, Save to serialize with an encryption option and optional
' custom key, and GetVersion.
Imports System.Xml.Linq

Namespace Publish.Xml
    Friend MustInherit Class XmlFileBase


#Region " Attributes "

        ''' <summary>
        ''' Ten digits of month, day, 24-hour hour, minute and second, with no year.
        ''' </summary>
        Protected Const TIMESTAMP_FORMAT As String = "MMddHHmmss"

        Protected _xmlDoc As XDocument
        Protected _executionMode As ExecutionMode
        Protected _licence As Security.Licence
        Protected _version As Version

#End Region

#Region " Properties "

        Friend ReadOnly Property Document As XDocument
            Get
                Return _xmlDoc
            End Get
        End Property

        Public ReadOnly Property ExecutionMode As ExecutionMode
            Get
                Return _executionMode
            End Get
        End Property

        Public Property Licence As Security.Licence
            Get
                Return _licence
            End Get
            Set(value As Security.Licence)
                _licence = value
            End Set
        End Property

        Public ReadOnly Property Version As Version
            Get
                ' When no version has been set, every read calls GetVersion again and does not
                ' cache the result.
                If _version Is Nothing Then
                    Return GetVersion()
                End If
                Return _version
            End Get
        End Property

#End Region

#Region " Methods "

#Region " Constructors "

        Protected Sub New()

        End Sub

#End Region

        ''' <summary>
        ''' Builds an application element with its id and name, one process per executable and one
        ''' title per window title.
        ''' </summary>
        Protected Function CreateApplication(ByVal application As Application) As XElement
            Dim app As XElement = <application id=<%= application.ID %> name=<%= application.Name %>>
                                      <processes/>
                                      <titles/>
                                  </application>

            ' Each executable becomes a process carrying its file-name match; path, minimum
            ' version and maximum version are added only when set.
            For Each exe As Executable In application.Executables.Values
                'The process name
                Dim proc As XElement = <process>
                                           <name comparisonType=<%= exe.File.ComparisonType.ToString %>><%= exe.File.Value %></name>
                                       </process>

                'The path expression
                If exe.Path IsNot Nothing Then
                    proc.Add(<path comparisonType=<%= exe.Path.ComparisonType.ToString %>><%= exe.Path.Value %></path>)
                End If
                ' Minimum and Maximum Version Information
                If exe.MinVersion IsNot Nothing Then
                    proc.Add(<minVersion><%= exe.MinVersion.ToString %></minVersion>)
                End If
                If exe.MaxVersion IsNot Nothing Then
                    proc.Add(<maxVersion><%= exe.MaxVersion.ToString %></maxVersion>)
                End If

                ' First picks the empty processes container created in the literal above.
                app.<processes>.First.Add(proc)
            Next

            ' With no window titles, the empty titles element is removed rather than written, so
            ' readers find no titles element at all.
            If application.WindowTitles.Values.Count > 0 Then
                For Each title As WindowTitle In application.WindowTitles.Values
                    app.<titles>.First.Add(<title comparisonType=<%= title.ComparisonType.ToString %>><%= title.Value %></title>)
                Next
            Else
                app.<titles>.First.Remove()
            End If

            Return app
        End Function

        Protected Sub CreateLocalizedString(ByVal node As XElement, ByVal value As MultilingualString)
            ' The default text comes first under langid "default", followed by one entry per
            ' culture keyed by culture name, e.g. "de-DE".
            node.Add(<localization langid="default"><%= value.Default %></localization>)
            For Each cultureValue As KeyValuePair(Of Globalization.CultureInfo, LocalizedString) In value.Localizations
                node.Add(<localization langid=<%= cultureValue.Key.Name %>><%= cultureValue.Value.Value %></localization>)
            Next
        End Sub

        Protected Sub CreateLocalizedRichTextString(ByVal node As XElement, ByVal value As MultilingualString)
            ' This uses the same layout as CreateLocalizedString, but each value goes through
            ' TextConverter.XmlToText first.
            node.Add(<localization langid="default"><%= TextConverter.XmlToText(value.Default) %></localization>)
            For Each cultureValue As KeyValuePair(Of Globalization.CultureInfo, LocalizedString) In value.Localizations
                node.Add(<localization langid=<%= cultureValue.Key.Name %>><%= TextConverter.XmlToText(cultureValue.Value.Value) %></localization>)
            Next
        End Sub

        ''' <summary>
        ''' Load takes the same optional custom key as Save, so a file saved with that key can be
        ''' read back.
        ''' </summary>
        Public MustOverride Sub Load(ByVal sr As IO.StreamReader, ByVal remarkGroup As RemarkGroupBase, Optional ByVal customKey As Security.SecureString = Nothing)

        Public MustOverride Sub Save(ByVal sw As IO.StreamWriter, ByVal encryptionOption As EncryptionOption, publishRemarkTags As Boolean, Optional ByVal customKey As Security.SecureString = Nothing)

        Public MustOverride Function GetVersion() As Version

#End Region

    End Class

End Namespace
