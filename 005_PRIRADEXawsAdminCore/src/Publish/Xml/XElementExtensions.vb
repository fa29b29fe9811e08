Imports System.Runtime.CompilerServices

Namespace Publish.Xml

    ''' <summary>
    ''' Lets an XML literal serve as an exception message, e.g. &lt;CriticalException&gt;text&lt;/CriticalException&gt;.GetMessage.
    ''' </summary>
    Friend Module XElementExtensions

        ''' <summary>
        ''' The trimmed text of the element; an element without text gives its own name.
        ''' </summary>
        <Extension>
        Friend Function GetMessage(element As XElement) As String
            Dim text As String = element.Value.Trim()
            Return If(text.Length > 0, text, element.Name.LocalName)
        End Function

    End Module

End Namespace
