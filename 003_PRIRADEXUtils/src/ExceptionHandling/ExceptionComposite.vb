Imports System.Text

Namespace ExceptionHandling
''' <summary>
''' Composite class for the values of an exception, including the values of all inner exceptions.
''' </summary>
''' <remarks></remarks>
Public Class ExceptionComposite


#Region " Declarations "

    Private _infoObjects() As Object
    Private _message As String
    Private _stackTrace As String

#End Region

#Region " Construction "

    ''' <summary>
    ''' All values are fixed here at construction and only read afterwards.
    ''' </summary>
    Friend Sub New(ByVal ex As Exception)
        SetValues(ex)
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property InfoObjects As Object()
        Get
            Return _infoObjects
        End Get
    End Property

    Public ReadOnly Property Message As String
        Get
            Return _message
        End Get
    End Property

    Public ReadOnly Property StackTrace As String
        Get
            Return _stackTrace
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Outputs the message of this exeption with the stack trace of the outermost exception.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMessageWithStacktrace() As String
        Return _message & Environment.NewLine & Environment.NewLine & _stackTrace
    End Function

    Private Sub SetValues(ByVal ex As Exception)
        Dim infoObjectDictionary As New Dictionary(Of Integer, Object)

        ' The outer exception registers its info objects before its inner ones, and this order
        ' decides the final numbering.
        Dim messageBuilder As New StringBuilder(GetProcessedMessage(ex, infoObjectDictionary))
        Dim stackTraceBuilder As New StringBuilder(ex.StackTrace)
        AddInnerExceptionValues(ex, 1, messageBuilder, stackTraceBuilder, infoObjectDictionary)


        ' Replace the ≡id with #index for the infoObjects array.
        If infoObjectDictionary.Count Then

            ' The temporary markers ≡hash≡ become #0, #1, ... in dictionary order, matching the
            ' positions in InfoObjects. Example: the outer info [a] and the inner info [b] both
            ' wrote "#0", and they end as "#0" and "#1".
            Dim i As Integer = 0
            For Each pair As KeyValuePair(Of Integer, Object) In infoObjectDictionary
                messageBuilder.Replace("≡" & pair.Key.ToString() & "≡", "#" & i.ToString())
                i += 1
            Next

            ' _infoObjects stays Nothing when no exception in the chain had info objects.
            _infoObjects = infoObjectDictionary.Values.ToArray()
        End If

        _message = messageBuilder.ToString()
        _stackTrace = stackTraceBuilder.ToString()

    End Sub

    Private Sub AddInnerExceptionValues(ByVal ex As Exception, ByVal level As Integer, ByRef messageBuilder As StringBuilder, ByRef stackTraceBuilder As StringBuilder, ByRef infoObjects As Dictionary(Of Integer, Object))
        If Not ex.InnerException Is Nothing Then
            messageBuilder.AppendLine()
            ' Depth is shown by dashes: "-> " for the first inner exception, "--> " for the next.
            messageBuilder.Append("-"c, level)
            messageBuilder.Append("> ")
            messageBuilder.Append(GetProcessedMessage(ex.InnerException, infoObjects))

            ' The stack traces of all levels are appended outermost first, separated by a blank
            ' line.
            stackTraceBuilder.AppendLine()
            stackTraceBuilder.AppendLine()
            stackTraceBuilder.Append(ex.InnerException.StackTrace)

            AddInnerExceptionValues(ex.InnerException, level + 1, messageBuilder, stackTraceBuilder, infoObjects)
        End If

    End Sub

    Private Function GetProcessedMessage(ByVal ex As Exception, ByRef infoObjects As Dictionary(Of Integer, Object)) As String
        Dim msg As String = ex.Message
        If TypeOf ex Is PRIRADEXException Then ' processMessage using the PRIRADEXException
            ' Replace #0 with ≡hash≡ to avoid name clashes with the stacktrace numerations
            If Not DirectCast(ex, PRIRADEXException).InfoObjects Is Nothing Then
                Dim exInfoObjects As Object() = DirectCast(ex, PRIRADEXException).InfoObjects
                Dim hashes(exInfoObjects.Length - 1) As Integer
                For index As Integer = 0 To exInfoObjects.Length - 1
                    Dim o As Object = exInfoObjects(index)
                    ' Objects are keyed by hash code, so one object listed by several exceptions
                    ' gets a single entry.
                    Dim hash As Integer = If(o Is Nothing, 0, o.GetHashCode())
                    hashes(index) = hash

                    If Not infoObjects.ContainsKey(hash) Then
                        infoObjects.Add(hash, o)
                    End If
                Next
                ' Highest index first, so that #1 does not rewrite the start of #10.
                For index As Integer = exInfoObjects.Length - 1 To 0 Step -1
                    msg = msg.Replace("#" & index.ToString(), "≡" & hashes(index).ToString() & "≡")
                Next
            End If

        ElseIf TypeOf ex Is Data.SqlClient.SqlException Then ' test if expcetion is a SqlException
            With DirectCast(ex, Data.SqlClient.SqlException)
                ' We add the class and number here. This is important for all to identify the error.
                msg &= " (Class=" & .Class.ToString & ";Number=" & .Number.ToString & ")"
            End With

        End If
        ' Every level ends with its exception type name in brackets.
        Return msg & " [" & ex.GetType.Name & "]"
    End Function

#End Region

End Class
End Namespace
