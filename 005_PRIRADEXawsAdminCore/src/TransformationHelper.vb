' Extension object that XSLT stylesheets call while turning remark XML into JavaScript. It formats
' dates as JavaScript Date constructors, escapes strings for JSON literals, and converts
' line-break markers and [URI=...] tags into HTML. It also exposes the version and the line-break
' marker. It resolves the expired-remark publication offset by looking up the group and endpoint,
' first in the desktop group list and then in the mobile one.
Imports Newtonsoft.Json
Imports System.Text
Imports System.Globalization

Public Class TransformationHelper
    ReadOnly Property RemarkGroupId As Guid
    ReadOnly Property EndpointId As Guid

    Public Sub New(remarkGroupId As Guid, endpointId As Guid)
        Me._RemarkGroupId = remarkGroupId
        Me._EndpointId = endpointId
    End Sub

    Public Function GetRemarkGroupId() As String
        Return Me.RemarkGroupId.ToString()
    End Function

    Public Function ToLowerCase(stringValue As String) As String
        If Not String.IsNullOrEmpty(stringValue) Then
            Return stringValue.ToLower()
        Else
            Return stringValue
        End If
    End Function

    ''' <summary>
    ''' dateString must be in the sortable "s" pattern, or ParseExact throws. Month is reduced by
    ''' one because JavaScript months start at zero, so a March value is written as 2. "Local",
    ''' matched case-insensitively, yields new Date(...); any other type wraps the parts in
    ''' Date.UTC.
    ''' </summary>
    Public Function ToJavaScriptDate(dateType As String, dateString As String) As String
        Dim c = System.Globalization.CultureInfo.InvariantCulture
        Dim d = DateTime.ParseExact(dateString, "s", c)

        If dateType.Equals("Local", System.StringComparison.InvariantCultureIgnoreCase) Then
            Return String.Format("new Date({0}, {1}, {2}, {3}, {4}, {5})", d.Year, d.Month - 1, d.Day, d.Hour, d.Minute, d.Second)
        Else
            Return String.Format("new Date(Date.UTC({0}, {1}, {2}, {3}, {4}, {5}))", d.Year, d.Month - 1, d.Day, d.Hour, d.Minute, d.Second)
        End If
    End Function

    Public Function EscapeJsonChars(input As String) As String
        Dim jsonString As String = JsonConvert.ToString(input)
        ' JsonConvert.ToString returns a quoted, escaped literal, and the surrounding quotes are
        ' then cut off. For example, a"b becomes "a\"b", which is returned as a\"b.
        Return jsonString.Substring(1, jsonString.Length - 2)
    End Function

    Public Function ConvertToHtmlString(input As String) As String
        Dim stringBuilder As New StringBuilder(input)
        ' Line-break markers are replaced first, so a marker inside a URI tag also becomes <br />
        ' within the anchor.
        stringBuilder.Replace(Constants.LineBreakIndicator, "<br />")
        Return Me.ConvertUrisToHtmlAnchors(stringBuilder.ToString())
    End Function

    Public Overridable Function GetVersion() As String
        Return DefaultJavaScriptFile.CurrentVersion().ToString()
    End Function

    Public Function GetLineBreakIndicator() As String
        Return Constants.LineBreakIndicator
    End Function

    ''' <summary>Gets the expired message display offset that is specified during remark transformation on publishing.</summary>
    Public Function GetExpiredMessageDisplayOffset() As Integer
        ' If the group is in the desktop list but lacks the endpoint, lookup falls through to the
        ' mobile list.
        If RemarkGroups.List.ContainsKey(Me.RemarkGroupId) Then

            ' Handle desktop application
            Dim remarkGroup = RemarkGroups.List(Me.RemarkGroupId)
            If remarkGroup.Endpoints.ContainsKey(Me.EndpointId) Then
                Return remarkGroup.Endpoints(Me.EndpointId).ExpiredRemarkPublicationOffset
            End If
        End If

        If MobileRemarkGroups.List.ContainsKey(Me.RemarkGroupId) Then

            ' Handle mobile application
            Dim mobileRemarkGroup = MobileRemarkGroups.List(Me.RemarkGroupId)
            If mobileRemarkGroup.Endpoints.ContainsKey(Me.EndpointId) Then
                Return mobileRemarkGroup.Endpoints(Me.EndpointId).ExpiredRemarkPublicationOffset
            End If
        End If

        ' Nothing in an Integer function yields 0, so an unknown group or endpoint reads as an
        ' offset of zero.
        Return Nothing
    End Function

    Public Function IsExpiredMessageDisplayOffsetModified() As Boolean
        ' Any nonzero offset, negative included, counts as modified.
        Return Not Me.GetExpiredMessageDisplayOffset() = 0
    End Function

    Private Function ConvertUrisToHtmlAnchors(input As String) As String
        Dim startTagLength = "[URI=".Length
        Dim endTagLength = "[/URI]".Length

        ' Start and end tags are matched case-insensitively. The text between them runs from after
        ' "[URI=" up to "[/URI]", and the href is written unquoted.
        Dim index = input.IndexOf("[URI=", StringComparison.InvariantCultureIgnoreCase)
        Dim endIndex = -1
        Dim value As String = String.Empty
        While index >= 0 ' While Start Tag found
            endIndex = input.IndexOf("[/URI]", index + startTagLength, StringComparison.InvariantCultureIgnoreCase)
            ' A start tag with no closing tag ends processing, and the rest of the text, including
            ' any later tags, is left unchanged.
            If endIndex < 0 Then
                Exit While
            End If

            ' Found end tag -> Generate Anchor
            value = input.Substring(index + startTagLength, endIndex - index - startTagLength)
            Dim anchor = "<a href=" + value.ReplaceOnce("]", " target=""_blank"">") + "</a>"

            ' Put Anchor Link in Place
            input = input.Substring(0, index) + anchor + input.Substring(endIndex + endTagLength)

            ' Search Next URI 
            index = input.IndexOf("[URI=", index + anchor.Length, StringComparison.InvariantCultureIgnoreCase)
        End While

        Return input
    End Function
End Class
