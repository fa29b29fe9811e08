' Converts message text between several forms. The stored XML form has a Text root holding text,
' LineBreak, Hyperlink and Variable nodes. The editable form uses a line-break marker,
' [URI="..."]...[/URI] links and {%...%} variables. There is also a plain-text form, and HTML
' whose +, _ and * markers are turned into u, i and b tags or stripped. The XML readers walk the
' tree recursively into a StringBuilder, while GetXmlString escapes the text and then inserts
' elements by regex. HTML formatting first builds one composite-format template per input
' character, lets each marker pass rewrite those templates, and finally formats every character
' through its own template.
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Converts message text between its XML representation, editable text, plain text and HTML.
''' </summary>
Public Class TextConverter

    ''' <summary>
    ''' Null, empty or whitespace-only input is returned as is; any other input must parse and
    ''' contain a root Text element, or First throws.
    ''' </summary>
    Public Shared Function XmlToText(xml As String) As String
        If String.IsNullOrWhiteSpace(xml) Then
            Return xml
        Else
            ' PreserveWhitespace keeps spaces between runs and around line breaks, so the editable
            ' text reproduces the stored spacing exactly.
            Dim doc As XDocument = XDocument.Parse(xml, LoadOptions.PreserveWhitespace)
            Dim sb As New StringBuilder()
            GetText(doc.<Text>.First(), sb)
            Return sb.ToString()
        End If
    End Function

    Public Shared Function TextToXmlString(text As String) As String
        Return GetXmlString(text)
    End Function

    ''' <summary>
    ''' Replaces raw CR/LF characters in text directly under Text or Hyperlink with LineBreak
    ''' elements, and returns the original string whenever the input is empty, doesn't start like
    ''' Text XML, fails to parse, lacks a Text root or has nothing to replace.
    ''' </summary>
    Public Shared Function NormalizeLineBreaksInTextXml(xml As String) As String
        If String.IsNullOrEmpty(xml) Then
            Return xml
        End If

        Dim trimmed As String = xml.TrimStart()
        If Not trimmed.StartsWith("<?xml") AndAlso Not trimmed.StartsWith("<Text") Then
            Return xml
        End If

        Dim doc As XDocument
        Try
            doc = XDocument.Parse(xml, LoadOptions.PreserveWhitespace)
        Catch ex As Exception
            Return xml
        End Try

        Dim textElement As XElement = doc.<Text>.FirstOrDefault()
        If textElement Is Nothing Then
            Return xml
        End If

        Dim changed As Boolean = False
        ' ToList takes a snapshot first, because ReplaceWith changes the tree while the loop is
        ' still running.
        For Each textNode As XText In textElement.DescendantNodes().OfType(Of XText)().ToList()
            Dim parentName As String = If(textNode.Parent IsNot Nothing, textNode.Parent.Name.LocalName, String.Empty)
            If parentName = "Text" OrElse parentName = "Hyperlink" Then
                Dim value As String = textNode.Value
                If value.IndexOf(ControlChars.Cr) >= 0 OrElse value.IndexOf(ControlChars.Lf) >= 0 Then
                    ' The alternation tries \r\n first, so a CRLF pair counts as one break; for
                    ' "a\r\nb\n" the pieces are "a","b","" and the nodes become a, LineBreak, b,
                    ' LineBreak.
                    Dim lines As String() = Regex.Split(value, "\r\n|\r|\n")
                    Dim nodes As New List(Of XNode)()
                    For i As Integer = 0 To lines.Length - 1
                        If lines(i).Length > 0 Then
                            nodes.Add(New XText(lines(i)))
                        End If
                        If i < lines.Length - 1 Then
                            nodes.Add(New XElement("LineBreak"))
                        End If
                    Next
                    textNode.ReplaceWith(nodes)
                    changed = True
                End If
            End If
        Next

        If Not changed Then
            Return xml
        Else
            ' Only the Text element is serialized, without indentation, behind a fixed utf-16
            ' declaration, the same header GetXmlString writes.
            Return "<?xml version=""1.0"" encoding=""utf-16""?>" & textElement.ToString(SaveOptions.DisableFormatting)
        End If
    End Function

    ''' <summary>
    ''' Appends the editable form of a node: text verbatim, LineBreak as the line-break indicator,
    ''' Hyperlink as [URI="..."]children[/URI], Variable as its inner text; any other element adds
    ''' nothing.
    ''' </summary>
    Private Shared Sub GetText(node As XNode, sb As StringBuilder)
        If TypeOf node Is XText Then
            sb.Append(CType(node, XText).Value)
            Return
        End If

        If TypeOf node Is XElement Then
            Dim element As XElement = CType(node, XElement)
            If element.Name = "LineBreak" Then
                sb.Append(Constants.LineBreakIndicator)
                Return
            End If

            If element.Name = "Hyperlink" Then
                ' A Hyperlink without a NavigateUri still contributes its child text, only without
                ' the URI markers; the closing marker is written exactly when the opening one was.
                Dim navigateUri As String = element.@NavigateUri
                If Not String.IsNullOrEmpty(navigateUri) Then
                    Dim escapedUri As String = NormalizeAndEscapeUri(navigateUri)
                    sb.Append("[URI=""" & escapedUri & """]")
                End If
                For Each child As XNode In element.Nodes()
                    GetText(child, sb)
                Next
                If Not String.IsNullOrEmpty(element.@NavigateUri) Then
                    sb.Append("[/URI]")
                    Return
                End If
            ElseIf element.Name = "Text" Then
                For Each child As XNode In element.Nodes()
                    GetText(child, sb)
                Next
            ElseIf element.Name = "Variable" Then
                sb.Append(element.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unescaping before escaping keeps an already encoded URI from being encoded twice: "a%20b"
    ''' becomes "a b" and then "a%20b" again.
    ''' </summary>
    Public Shared Function NormalizeAndEscapeUri(input As String) As String
        Return Uri.EscapeUriString(Uri.UnescapeDataString(input))
    End Function

    ''' <summary>
    ''' The whole text is escaped before any element is inserted, so LineBreak, Hyperlink and
    ''' Variable are the only markup in the result; link URLs and texts stay escaped inside the
    ''' Hyperlink.
    ''' </summary>
    Private Shared Function GetXmlString(text As String) As String
        text = System.Security.SecurityElement.Escape(text)
        Dim xmlText As String = text.Replace(Constants.LineBreakIndicator, "<LineBreak />")
        Dim sb As New StringBuilder()
        ' Quotes have already been escaped to &quot;, so both forms are accepted around the URL.
        ' The "." does not match a line feed, so a link cannot span lines.
        Dim linkMatches As MatchCollection = Regex.Matches(xmlText, "\[URI=(""|&quot;)(?<linkUrl>(?:.)+?)(""|&quot;)\](?<linkText>(?:.)+?)\[/URI\]")
        ' Match indexes refer to the string as it was before any replacement; offset adds up the
        ' length change of earlier replacements, so a 30-character match replaced by 45 characters
        ' moves every later match 15 positions right.
        Dim offset As Integer = 0

        For Each linkMatch As Match In linkMatches
            Dim matchText As String = linkMatch.Value
            Dim linkUrl As String = linkMatch.Groups("linkUrl").Value
            Dim linkText As String = linkMatch.Groups("linkText").Value
            Dim hyperlink As String = String.Format("<Hyperlink NavigateUri=""{0}"">{1}</Hyperlink>", linkUrl, linkText)
            Dim position As Integer = linkMatch.Index + offset
            sb.Append(xmlText.Substring(0, position))
            sb.Append(hyperlink)
            sb.Append(xmlText.Substring(position + matchText.Length))
            xmlText = sb.ToString()
            sb.Clear()
            offset += hyperlink.Length - matchText.Length
        Next

        ' Candidates are the shortest {%...%} spans; only those for which VariableParser.Parse
        ' yields something are wrapped in Variable, the rest stay plain text and still shift
        ' nothing.
        Dim variableMatches As MatchCollection = Regex.Matches(xmlText, String.Format("{0}.+?{1}", "{%", "%}"))
        offset = 0

        For Each variableMatch As Match In variableMatches
            Dim variableText As String = variableMatch.Value
            If VariableParser.Parse(variableText).Any() Then
                Dim variableXml As String = String.Format("<Variable>{0}</Variable>", variableText)
                Dim position As Integer = variableMatch.Index + offset
                sb.Append(xmlText.Substring(0, position))
                sb.Append(variableXml)
                sb.Append(xmlText.Substring(position + variableText.Length))
                xmlText = sb.ToString()
                sb.Clear()
                offset += variableXml.Length - variableText.Length
            End If
        Next

        Return String.Format("<?xml version=""1.0"" encoding=""utf-16""?><Text>{0}</Text>", xmlText)
    End Function

    ''' <summary>
    ''' Input not starting with "&lt;" counts as already plain and comes back unchanged; xml must
    ''' not be null, since StartsWith is called on it.
    ''' </summary>
    Public Shared Function XmlToPlainText(xml As String, Optional ignoreLineBreaks As Boolean = False) As String
        If xml.StartsWith("<") Then
            Dim doc As XDocument = XDocument.Parse(xml, LoadOptions.PreserveWhitespace)
            Dim sb As New StringBuilder()
            GetPlainText(doc.<Text>.First(), sb, ignoreLineBreaks)
            Return sb.ToString()
        Else
            Return xml
        End If
    End Function

    ''' <summary>
    ''' Works like GetText but keeps only a link's text, drops its target, and writes LineBreak as
    ''' Environment.NewLine, or as a single space when ignoreLineBreaks is set.
    ''' </summary>
    Private Shared Sub GetPlainText(node As XNode, sb As StringBuilder, ignoreLineBreaks As Boolean)
        If TypeOf node Is XText Then
            sb.Append(CType(node, XText).Value)
            Return
        End If

        If TypeOf node Is XElement Then
            Dim element As XElement = CType(node, XElement)
            If element.Name = "LineBreak" Then
                If ignoreLineBreaks Then
                    sb.Append(" ")
                    Return
                End If
                sb.Append(Environment.NewLine)
                Return
            End If

            If element.Name = "Text" OrElse element.Name = "Hyperlink" Then
                For Each child As XNode In element.Nodes()
                    GetPlainText(child, sb, ignoreLineBreaks)
                Next
            ElseIf element.Name = "Variable" Then
                sb.Append(element.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the same marker scan with empty replacement tags, so the marker characters disappear
    ''' and the enclosed text is kept unchanged.
    ''' </summary>
    Public Shared Function RemoveFormatTagsInHtml(input As String) As String
        Dim underline As New FormatInfo With {.FormatTag = "+", .StartReplacementTag = "", .EndReplacementTag = ""}
        Dim italic As New FormatInfo With {.FormatTag = "_", .StartReplacementTag = "", .EndReplacementTag = ""}
        Dim bold As New FormatInfo With {.FormatTag = "*", .StartReplacementTag = "", .EndReplacementTag = ""}
        Return ReplaceFormatTagsInHtml(input, New List(Of FormatInfo)({underline, italic, bold}))
    End Function

    ''' <summary>
    ''' Later entries in the list wrap outside earlier ones: for "*_a_*" the italic pass makes a
    ''' "&lt;i&gt;{0}&lt;/i&gt;", then the bold pass yields
    ''' "&lt;b&gt;&lt;i&gt;{0}&lt;/i&gt;&lt;/b&gt;".
    ''' </summary>
    Public Shared Function ReplaceFormatTagsInHtml(input As String) As String
        Dim underline As New FormatInfo With {.FormatTag = "+", .StartReplacementTag = "<u>", .EndReplacementTag = "</u>"}
        Dim italic As New FormatInfo With {.FormatTag = "_", .StartReplacementTag = "<i>", .EndReplacementTag = "</i>"}
        Dim bold As New FormatInfo With {.FormatTag = "*", .StartReplacementTag = "<b>", .EndReplacementTag = "</b>"}
        Return ReplaceFormatTagsInHtml(input, New List(Of FormatInfo)({underline, italic, bold}))
    End Function

    ''' <summary>
    ''' Each template entry decides one character's output: "{0}" keeps it, an empty entry drops it,
    ''' and added text inserts tags around it. For an entity such as &amp;amp; the leading
    ''' characters get empty entries and the ';' entry holds the whole entity with braces doubled.
    ''' That way AppendFormat emits it literally, and a marker pass wraps it as one unit. Empty
    ''' input yields empty arrays and an empty result.
    ''' </summary>
    Private Shared Function ReplaceFormatTagsInHtml(input As String, formatInfos As List(Of FormatInfo)) As String
        Dim lastIndex As Integer = input.Length - 1
        Dim formatTemplates(lastIndex) As String
        Dim htmlTagPositions As Boolean() = GetHtmlTagPositions(input)
        Dim entity As New StringBuilder()

        For i As Integer = 0 To lastIndex
            If Not htmlTagPositions(i) Then
                Dim ch As Char = input(i)
                If ch = "&"c Then
                    formatTemplates(i) = String.Empty
                    entity.Append(ch)
                    Continue For
                End If
                If entity.Length <> 0 Then
                    entity.Append(ch)
                    If ch = ";"c Then
                        formatTemplates(i) = entity.ToString().Replace("{", "{{").Replace("}", "}}")
                        entity.Clear()
                        Continue For
                    End If
                    formatTemplates(i) = String.Empty
                    Continue For
                End If
            End If
            formatTemplates(i) = "{0}"
        Next

        ' An & never closed by ';' is not an entity: its collected characters are counted back
        ' from the end, skipping HTML tag positions, and get "{0}" again. In "a & b" this restores
        ' positions 4, 3 and 2.
        Dim pendingLength As Integer = entity.Length
        If pendingLength > 0 Then
            Dim pos As Integer = lastIndex
            Dim restored As Integer = 0
            While restored < pendingLength
                If Not htmlTagPositions(pos) Then
                    formatTemplates(pos) = "{0}"
                    restored += 1
                End If
                pos -= 1
            End While
            entity.Clear()
        End If

        For Each info As FormatInfo In formatInfos
            formatTemplates = ApplyFormatTemplatesForTag(input, info, htmlTagPositions, formatTemplates, False)
        Next

        Dim result As New StringBuilder()
        ' A template with literal braces would break AppendFormat, which is why entity text had
        ' its braces doubled.
        For k As Integer = 0 To lastIndex
            Dim currentChar As Char = input(k)
            result.AppendFormat(formatTemplates(k), currentChar)
        Next
        Return result.ToString()
    End Function

    ''' <summary>
    ''' An opening marker must lie outside HTML tags and be followed by non-whitespace; the closing
    ''' one is the next later marker outside tags preceded by non-whitespace. In "a *bo* c"
    ''' positions 2 and 5 get empty templates, and 'b' and 'o' each get their own start and end
    ''' tags.
    ''' </summary>
    Public Shared Function ApplyFormatTemplatesForTag(input As String, formatInfo As FormatInfo, positionsToIgnore As Boolean(), formatTemplates As String(), Optional formatWholeWord As Boolean = False) As String()
        Dim inputLength As Integer = input.Length
        Dim tag As String = formatInfo.FormatTag
        Dim tagLength As Integer = tag.Length
        Dim startIndex As Integer = input.IndexOf(tag, StringComparison.InvariantCulture)

        While startIndex >= 0
            If Not positionsToIgnore(startIndex) Then
                Dim afterTag As Integer = startIndex + tagLength
                ' A marker in the last position cannot open a pair, so this tag's pass ends there.
                If afterTag >= inputLength Then
                    Return formatTemplates
                End If

                If Not String.IsNullOrWhiteSpace(CStr(input(afterTag))) Then
                    Dim found As Boolean = False
                    ' Searching from one past the character after the opener means at least one
                    ' content character is needed: in "**x*" the first two markers don't pair, and
                    ' the one at 0 pairs with the one at 3.
                    Dim endIndex As Integer = input.IndexOf(tag, startIndex + tagLength + 1, StringComparison.InvariantCulture)
                    While endIndex >= 0
                        If Not positionsToIgnore(endIndex) AndAlso Not String.IsNullOrWhiteSpace(CStr(input(endIndex - 1))) Then
                            found = True
                            Exit While
                        End If
                        Dim nextStart As Integer = endIndex + tagLength
                        If nextStart >= inputLength Then
                            Exit While
                        End If
                        endIndex = input.IndexOf(tag, nextStart, StringComparison.InvariantCulture)
                    End While

                    If found Then
                        For p As Integer = 0 To tagLength - 1
                            formatTemplates(p + startIndex) = String.Empty
                            formatTemplates(p + endIndex) = String.Empty
                        Next

                        ' Whole-word mode writes one start tag at the first character of a run and
                        ' an end tag before the next line-break character, then closes a still
                        ' open run after the last content character.
                        If formatWholeWord Then
                            Dim lastContentIndex As Integer = endIndex - 1
                            Dim stage As ReplacementStage = ReplacementStage.SetStartTag
                            Dim firstContentIndex As Integer = startIndex + tagLength
                            For u As Integer = firstContentIndex To lastContentIndex
                                If Not IsFormatBreakingChar(input(u)) Then
                                    If stage = ReplacementStage.SetStartTag Then
                                        formatTemplates(u) = formatInfo.StartReplacementTag & formatTemplates(u)
                                        stage = ReplacementStage.SetEndTag
                                    End If
                                ElseIf stage = ReplacementStage.SetEndTag Then
                                    formatTemplates(u) = formatInfo.EndReplacementTag & formatTemplates(u)
                                    stage = ReplacementStage.SetStartTag
                                End If
                            Next
                            If stage = ReplacementStage.SetEndTag Then
                                formatTemplates(lastContentIndex) = formatTemplates(lastContentIndex) & formatInfo.EndReplacementTag
                            End If
                        Else
                            Dim firstContentIndex As Integer = startIndex + tagLength
                            For x As Integer = firstContentIndex To endIndex - 1
                                If Not positionsToIgnore(x) AndAlso formatTemplates(x) <> String.Empty Then
                                    formatTemplates(x) = formatInfo.StartReplacementTag & formatTemplates(x) & formatInfo.EndReplacementTag
                                End If
                            Next
                        End If
                        ' Scanning resumes after the closing marker, so markers pair up in
                        ' sequence and a closer is never reused as an opener; after a failed
                        ' search the next marker may open instead.
                        startIndex = endIndex
                    End If
                End If
            End If
            startIndex = input.IndexOf(tag, startIndex + tagLength, StringComparison.InvariantCulture)
        End While

        Return formatTemplates
    End Function

    ''' <summary>
    ''' Only the short line-break indicator splits a run in whole-word mode.
    ''' </summary>
    Private Shared Function IsFormatBreakingChar(charAtPos As Char) As Boolean
        Return charAtPos = Constants.LineBreakIndicatorShort
    End Function

    ''' <summary>
    ''' Flags every character of each &lt;...&gt; span, brackets included, so an underscore in an
    ''' attribute value, for example, is neither a marker nor part of an entity.
    ''' </summary>
    Private Shared Function GetHtmlTagPositions(input As String) As Boolean()
        Dim positions(input.Length - 1) As Boolean
        Dim tagMatches As MatchCollection = Regex.Matches(input, "<[^>]+>")
        For Each tagMatch As Match In tagMatches
            For f As Integer = tagMatch.Index To tagMatch.Index + tagMatch.Length - 1
                positions(f) = True
            Next
        Next
        Return positions
    End Function

    ''' <summary>
    ''' Describes one marker and the text placed before and after each formatted character; empty
    ''' replacements remove only the markers.
    ''' </summary>
    Public Structure FormatInfo
        Public Property FormatTag As String
        Public Property StartReplacementTag As String
        Public Property EndReplacementTag As String
    End Structure

    ''' <summary>
    ''' In whole-word mode, SetStartTag means the next content character starts a run and SetEndTag
    ''' means a run is open until the next break character.
    ''' </summary>
    Private Enum ReplacementStage As Integer
        SetStartTag = 0
        SetEndTag = 1
    End Enum

End Class
