Imports PRIRADEX.Utils.Persistency

Public Class EmailSettings
    Inherits ObjectBase

    Private _server As String
    ''' <summary>
    ''' Nothing means no port was given.
    ''' </summary>
    Private _port As Integer?
    Private _useSSL As Boolean
    Private _credentials As EmailCredentials
    Private _senderAddress As String
    Private _senderDisplayName As String

    ''' <summary>
    ''' Returns whether all essential settings are entered.
    ''' </summary>
    Public ReadOnly Property IsComplete() As Boolean
        Get
            ' A server made only of whitespace counts as entered, because only null and "" are
            ' rejected.
            If String.IsNullOrEmpty(_server) Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns or sets the email server
    ''' </summary>
    Public Property Server() As String
        Get
            Return _server
        End Get
        Set(value As String)
            ' The setters do not compare values, so assigning the current value still marks
            ' the settings modified.
            _server = value
            MarkAsModified()
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the port on email server
    ''' </summary>
    Public Property Port() As Integer?
        Get
            Return _port
        End Get
        Set(value As Integer?)
            _port = value
            MarkAsModified()
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets whether SSL should be used for emailing.
    ''' </summary>
    Public Property UseSSL() As Boolean
        Get
            Return _useSSL
        End Get
        Set(value As Boolean)
            _useSSL = value
            MarkAsModified()
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the email credentials
    ''' </summary>
    Public Property Credentials() As EmailCredentials
        Get
            Return _credentials
        End Get
        Set(value As EmailCredentials)
            _credentials = value
            MarkAsModified()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the SenderAddress.
    ''' </summary>
    ''' <value>The address of the email sender.</value>
    Public Property SenderAddress() As String
        Get
            Return _senderAddress
        End Get
        Set(value As String)
            _senderAddress = value
            MarkAsModified()
        End Set
    End Property

    Public Property SenderDisplayName() As String
        Get
            Return _senderDisplayName
        End Get
        Set(value As String)
            _senderDisplayName = value
            MarkAsModified()
        End Set
    End Property

    ''' <summary>
    ''' Fields are assigned directly so a loaded object starts unmodified. Nothing is validated;
    ''' an empty server only shows through IsComplete.
    ''' </summary>
    Public Sub New(server As String, port As Integer?, useSSL As Boolean, credentials As EmailCredentials, senderAddress As String, senderDisplayName As String)
        _server = server
        _port = port
        _useSSL = useSSL
        _credentials = credentials
        _senderAddress = senderAddress
        _senderDisplayName = senderDisplayName
        MarkAsLoaded()
    End Sub
End Class
