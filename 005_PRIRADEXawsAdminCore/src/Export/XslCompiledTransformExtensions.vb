Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Xml.Xsl
Imports PRIRADEX.Utils.Collections

''' <summary>
''' Runs a stylesheet over values held in a dictionary, as the HTML and Teams exports do.
''' </summary>
Public Module XslCompiledTransformExtensions

    ''' <summary>
    ''' Builds the input document &lt;rootName&gt; with one child element per entry (a nested
    ''' dictionary gives nested elements, Nothing gives no element) and returns the transform's
    ''' output as text. An element's presence tells the stylesheet that the value is set.
    ''' </summary>
    <Extension>
    Public Function Transform(xslt As XslCompiledTransform, rootName As String, values As NamedDictionary(Of String, Object)) As String
        Dim input As New XDocument(ToElement(rootName, values))
        Using writer As New StringWriter()
            xslt.Transform(input.CreateReader(), Nothing, writer)
            Return writer.ToString()
        End Using
    End Function

    Private Function ToElement(name As String, values As NamedDictionary(Of String, Object)) As XElement
        Dim element As New XElement(name)
        For Each entry In values
            If TypeOf entry.Value Is NamedDictionary(Of String, Object) Then
                element.Add(ToElement(entry.Key, DirectCast(entry.Value, NamedDictionary(Of String, Object))))
            ElseIf entry.Value IsNot Nothing Then
                element.Add(New XElement(entry.Key, entry.Value.ToString()))
            End If
        Next
        Return element
    End Function

End Module
