' TextConverter converts between a WPF FlowDocument and a small XML format with a Text root that
' may hold text, LineBreak, Hyperlink and Variable elements. It also turns either form into plain
' text. XamlToXml writes the top-level blocks with LineBreak elements between them, and XmlToXaml
' rebuilds everything into a single Paragraph, so several paragraphs come back as one paragraph
' with line breaks. A variable is kept as a TextBlock inside an InlineUIContainer, and its Tag
' holds the text written to and read from the Variable element.
Imports System.Xml, System.Text.RegularExpressions, System.Xml.Linq
Imports System.Windows.Documents
Imports System.Windows.Controls
Imports System.Windows
Imports System.Text

Public Class TextConverter

	''' <summary>
	''' Two paragraphs "A" and "B" become a Text element holding A, an empty LineBreak element and
	''' B, after an XML declaration.
	''' </summary>
	Public Shared Function XamlToXml(ByVal xaml As FlowDocument) As String
		Dim sb = New StringBuilder()
		Using xw = XmlWriter.Create(sb)
			xw.WriteStartDocument()
			xw.WriteStartElement("Text")

			' The flag puts a break only between blocks, never before the first one.
			Dim first As Boolean = True
			For Each block As Block In xaml.Blocks
				If Not first Then
					xw.WriteStartElement("LineBreak")
					xw.WriteEndElement()
				Else
					first = False
				End If

				GetXml(block, xw)
			Next
			xw.WriteEndElement()
			xw.WriteEndDocument()
		End Using
		Return sb.ToString()
	End Function

	''' <summary>
	''' Recursive walk in which Bold, Italic and other Spans keep their text but lose their
	''' formatting; element types not matched here write nothing.
	''' </summary>
	Private Shared Sub GetXml(ByVal textElement As TextElement, ByVal xw As XmlWriter)

		If TypeOf textElement Is Paragraph Then
			For Each tl In CType(textElement, Paragraph).Inlines
				GetXml(tl, xw)
			Next

		ElseIf TypeOf textElement Is Span Then
			If TypeOf textElement Is Hyperlink Then
				xw.WriteStartElement("Hyperlink")
				Dim hype As Hyperlink = textElement
				If hype.NavigateUri IsNot Nothing Then
					xw.WriteAttributeString("NavigateUri", hype.NavigateUri.ToString())
				Else
					' An empty attribute makes XmlToXaml's Uri.TryCreate fail, so the rebuilt
					' hyperlink gets no URI.
					xw.WriteAttributeString("NavigateUri", String.Empty)
				End If

				For Each tl In CType(textElement, Span).Inlines
					GetXml(tl, xw)
				Next
				xw.WriteEndElement()
			Else
				For Each tl In CType(textElement, Span).Inlines
					GetXml(tl, xw)
				Next
			End If

		ElseIf TypeOf textElement Is Run Then
			xw.WriteString(CType(textElement, Run).Text)

		ElseIf TypeOf textElement Is LineBreak Then
			xw.WriteStartElement("LineBreak")
			xw.WriteEndElement()

		ElseIf TypeOf textElement Is InlineUIContainer Then
			If CType(textElement, InlineUIContainer).Child IsNot Nothing Then
				' The child is taken to be a TextBlock, and its Tag, not its displayed Text,
				' becomes the variable content.
				Dim textb As TextBlock = CType(textElement, InlineUIContainer).Child
				xw.WriteStartElement("Variable")
				xw.WriteString(DirectCast(textb.Tag, String))
				xw.WriteEndElement()
			End If
		End If
	End Sub

	Public Shared Function XmlToXaml(ByVal xml As String) As FlowDocument
		' Whitespace is preserved so spaces in text nodes next to elements survive as Runs.
		Dim doc As XDocument = XDocument.Parse(xml, LoadOptions.PreserveWhitespace)

		Dim flowDoc As FlowDocument = New FlowDocument()

		Dim root As Paragraph = New Paragraph()

		' The input must have a Text root element, or First throws.
		GetXaml(doc.Elements("Text").First(), Nothing, root)

		' Empty input yields a FlowDocument with no blocks rather than one with an empty
		' paragraph.
		If Not root.Inlines.Count = 0 Then
			flowDoc.Blocks.Add(root)
		End If
		Return flowDoc
	End Function


	''' <summary>
	''' hype is set only while reading a Hyperlink's children, so text and breaks go into the link;
	''' Hyperlink and Variable elements are always added to p.
	''' </summary>
	Private Shared Sub GetXaml(ByVal node As XNode, hype As Hyperlink, ByVal p As Paragraph)
		If TypeOf node Is XText Then
			If hype IsNot Nothing Then
				hype.Inlines.Add(New Run(CType(node, XText).Value))
			Else
				p.Inlines.Add(New Run(CType(node, XText).Value))
			End If

		ElseIf TypeOf node Is XElement Then
			Dim el As XElement = node
			If el.Name = "LineBreak" Then
				If hype IsNot Nothing Then
					hype.Inlines.Add(New LineBreak())
				Else
					p.Inlines.Add(New LineBreak())
				End If

			ElseIf el.Name = "Hyperlink" Then
				Dim hlink As Hyperlink = New Hyperlink()
				Dim naviUri As Uri
				' Only absolute URIs are accepted; an empty or relative value leaves naviUri as
				' Nothing, and the link then gets no tooltip.
				Uri.TryCreate(el.@NavigateUri, UriKind.Absolute, naviUri)
				hlink.NavigateUri = naviUri
				If hlink.NavigateUri IsNot Nothing Then
					hlink.ToolTip = String.Format(My.Resources.WpfRichTextBox_ToolTip, hlink.NavigateUri.ToString())
				End If
				p.Inlines.Add(hlink)
				For Each tli As XNode In el.Nodes()
					GetXaml(tli, hlink, p)
				Next

			ElseIf el.Name = "Variable" Then
				Dim variable = New TextBlock()
				variable.Background = SystemColors.ControlLightBrush
				variable.Text = el.Value
				' The Tag repeats the text because GetXml and GetStrippedText read the variable
				' back from Tag.
				variable.Tag = el.Value
				p.Inlines.Add(New Documents.InlineUIContainer(variable))

			ElseIf el.Name = "Text" Then
				For Each tli As XNode In el.Nodes()
					GetXaml(tli, Nothing, p)
				Next
			End If
		End If
	End Sub


	Public Shared Function XmlToPlainText(ByVal xml As String, Optional ignoreLineBreaks As Boolean = False) As String
		' Input that does not start with "<" is returned unchanged as already plain, e.g. "Hello"
		' or " <Text>" with a leading space.
		If Not xml.StartsWith("<") Then
			Return xml
		End If
		Dim doc As XDocument = XDocument.Parse(xml, LoadOptions.PreserveWhitespace)
		Dim sb = New StringBuilder()
		GetPlainText(doc.Elements("Text").First(), sb, ignoreLineBreaks)
		Return sb.ToString()
	End Function

	Private Shared Sub GetPlainText(ByVal node As XNode, sb As StringBuilder, ignoreLineBreaks As Boolean)
		If TypeOf node Is XText Then
			sb.Append(CType(node, XText).Value)

		ElseIf TypeOf node Is XElement Then
			Dim el As XElement = node

			If el.Name = "LineBreak" Then
				If ignoreLineBreaks Then
					' With ignoreLineBreaks, each break becomes one space, e.g. A, LineBreak, B
					' gives "A B".
					sb.Append(" ")
				Else
					sb.Append(Environment.NewLine)
				End If

			ElseIf el.Name = "Text" OrElse el.Name = "Hyperlink" Then
				For Each tli As XNode In el.Nodes()
					GetPlainText(tli, sb, ignoreLineBreaks)
				Next

			ElseIf el.Name = "Variable" Then
				' A variable contributes its inner text, the same value that XmlToXaml puts into
				' Tag.
				sb.Append(el.Value)
			End If
		End If
	End Sub

	Public Shared Function XamlToPlainText(ByVal xaml As FlowDocument, Optional ignoreLineBreaks As Boolean = False) As String
		' Going through XML means paragraphs are separated by a single line break, as XamlToXml
		' places them.
		Return XmlToPlainText(XamlToXml(xaml), ignoreLineBreaks)
	End Function


	''' <summary>
	''' Walks the element tree directly without XML, and appends a NewLine after every paragraph,
	''' the last included, so one paragraph "Hi" gives "Hi" plus NewLine.
	''' </summary>
	Public Shared Sub GetStrippedText(textElement As TextElement, sb As StringBuilder)
		If TypeOf textElement Is Paragraph Then
			For Each tl In CType(textElement, Paragraph).Inlines
				GetStrippedText(tl, sb)
			Next
			sb.Append(Environment.NewLine)

		ElseIf TypeOf textElement Is Span Then
			If TypeOf textElement Is Hyperlink Then
				For Each tl In CType(textElement, Span).Inlines
					GetStrippedText(tl, sb)
				Next
			Else
				For Each tl In CType(textElement, Span).Inlines
					GetStrippedText(tl, sb)
				Next
			End If

		ElseIf TypeOf textElement Is Run Then
			sb.Append(CType(textElement, Run).Text)
		ElseIf TypeOf textElement Is LineBreak Then
			sb.Append(Environment.NewLine)
		ElseIf TypeOf textElement Is InlineUIContainer Then
			Dim tic = CType(textElement, InlineUIContainer)
			' A variable is only emitted when the container's child is a TextBlock, whose Tag is
			' read as the string.
			If TypeOf tic.Child Is TextBlock Then
				sb.Append(DirectCast(CType(tic.Child, TextBlock).Tag, String))
			End If
		End If
	End Sub

End Class
