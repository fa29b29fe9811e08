' Builds an exception's message from a numeric message id whose set bits each stand for one text.
' Message walks the bits, looks each up in the subclass's resource manager, falls back to an enum
' name plus parameters, and joins the parts. The generic subclass stores the enum id and supplies
' the names; concrete subclasses supply GetMessageID and GetResourceManager. The constructor
' raises severity to that of an inner PRIRADEXException when it compares greater.
Imports System.Resources

Namespace ExceptionHandling
Public MustInherit Class PRIRADEXException
    Inherits Exception

#Region " Declarations "

    Protected _datetime As DateTime
    Protected _infoObjects As Object()
    Protected _messageParameters As String()
    Protected _severity As ErrorSeverity
    Protected _sourceID As String = String.Empty

#End Region

#Region " MustOverride "

    Protected MustOverride Function GetEnumName(ByVal id As Integer) As String

    ''' <summary>
    ''' Message splits this value into its set bits and looks each bit up separately.
    ''' </summary>
    Protected MustOverride Function GetMessageID() As Integer

    Protected MustOverride Function GetResourceManager() As ResourceManager

#End Region

#Region " Construction "

    Protected Sub New(ByVal sourceID As String,
                      ByVal severity As ErrorSeverity,
                      ByVal messageParameters As String(),
                      ByVal infoObjects As Object(),
                      ByVal innerException As Exception)
        ' Nothing goes to the base message because the Message override rebuilds the text on every
        ' read.
        MyBase.New(Nothing, innerException)
        _datetime = DateTime.Now
        _infoObjects = infoObjects
        _messageParameters = messageParameters
        _severity = severity
        _sourceID = sourceID

        ' An inner PRIRADEXException with a higher severity lifts this one, so the outermost
        ' exception carries the highest severity in a chain of these exceptions.
        If (Not innerException Is Nothing AndAlso TypeOf innerException Is PRIRADEXException AndAlso
            DirectCast(innerException, PRIRADEXException).Severity > severity) Then

            _severity = DirectCast(innerException, PRIRADEXException).Severity
        End If

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property Datetime() As DateTime
        Get
            Return _datetime
        End Get
    End Property

    Public ReadOnly Property InfoObjects() As Object()
        Get
            Return _infoObjects
        End Get
    End Property

    Public ReadOnly Property MessageParameters() As String()
        Get
            Return _messageParameters
        End Get
    End Property

    Public Overrides ReadOnly Property Message() As String
        Get
            ' This is the major part of the tranlation of the enum-id to localized text.

            Dim id As Integer = GetMessageID() ' cast from mssageID (<T>) 
            Dim checkID As Integer = 1
            Dim resultMessage As String = String.Empty

            Dim msg As String = Nothing
            Dim firstPass As Boolean = True

            ' checkID runs through 1, 2, 4, ... while it is not above id, and each set bit adds
            ' one part. Example: id 5 gives parts for bits 1 and 4, such as "A & C". For id 0 the
            ' loop never runs and only " [sourceID]" is returned.
            Do While checkID <= id

                If (id And checkID) = checkID Then

                    ' Key is [classname]_[id]
                    msg = GetResourceManager.GetString("Ex_" & Me.GetType().FullName & "_" & checkID.ToString(), System.Globalization.CultureInfo.CurrentUICulture)

                    ' A missing resource key gives Nothing, which selects the enum-name fallback.
                    If (msg Is Nothing) Then

                        ' Enum to string conversion
                        msg = GetEnumName(checkID)

                        ' The fallback shows the parameters unformatted. Example: name "NotFound"
                        ' with {"a","b"} becomes "NotFound (a|b)".
                        If Not _messageParameters Is Nothing AndAlso _messageParameters.Length <> 0 Then

                            msg = msg & " (" & _messageParameters(0)
                            For i As Integer = 1 To _messageParameters.Length - 1
                                msg = msg & "|" & _messageParameters(i)
                            Next
                            msg = msg & ")"
                        End If


                    Else
                        If Not (_messageParameters Is Nothing) Then

                            ' The resource text is a format string, and its {0}, {1}, ...
                            ' placeholders take the parameters in order.
                            msg = String.Format(msg, _messageParameters)
                        End If
                    End If

                    If firstPass Then
                        resultMessage = msg
                        firstPass = False
                    Else
                        resultMessage = resultMessage & " & " & msg
                    End If

                End If

                checkID *= 2
            Loop

            ' The source id always ends the text in brackets, after all the bit parts.
            Return resultMessage & " [" & _sourceID.ToString() & "]"

        End Get
    End Property

    Public ReadOnly Property Severity() As ErrorSeverity
        Get
            Return _severity
        End Get
    End Property

    Public ReadOnly Property SourceID() As String
        Get
            Return _sourceID
        End Get
    End Property

#End Region

End Class


''' <summary>
''' T is the enum type of the message id. Concrete subclasses still convert it to the Integer that
''' Message reads.
''' </summary>
Public MustInherit Class PRIRADEXException(Of T As Structure)
    Inherits PRIRADEXException

#Region " Declarations "

    Protected _messageID As T

#End Region

#Region " Construction "

    Protected Sub New(ByVal messageID As T,
                   ByVal sourceID As String,
                   ByVal severity As ErrorSeverity,
                   ByVal messageParameters As String(),
                   ByVal infoObjects As Object(),
                   ByVal innerException As Exception)
        MyBase.New(sourceID, severity, messageParameters, infoObjects, innerException)
        _messageID = messageID
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property MessageID() As T
        Get
            Return _messageID
        End Get
    End Property

#End Region

#Region " Methods "


    Protected Overrides Function GetEnumName(ByVal id As Integer) As String
        ' Enum.GetName returns Nothing when no member of T has this bit value, and that Nothing
        ' then becomes the part text.
        Return [Enum].GetName(GetType(T), id)
    End Function

#End Region

End Class
End Namespace
