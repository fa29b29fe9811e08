Imports PRIRADEX.Utils.Persistency

''' <Summary>
''' Represents a specific proxy setting for a specific ProxySource.
''' </Summary>
Public Class ProxySpecific
    Inherits Proxy

#Region "Properties"
    ''' <Summary>Gets or sets the Address.</Summary>
    Public Property Address As String
        Get
            Return _address
        End Get
        Set(ByVal value As String)
            _address = value
            MyBase.MarkAsModified()
        End Set
    End Property
    Private _address As String

    ''' <Summary>Gets or sets the Port.</Summary>
    Public Property Port As Integer?
        Get
            Return _port
        End Get
        Set(ByVal value As Integer?)
            _port = value
            MyBase.MarkAsModified()
        End Set
    End Property
    Private _port As Integer?

    ''' <summary>Gets or sets the <see cref="ProxyCredentials"/>.</summary>
    Public Property Credentials() As ProxyCredentials
        Get
            Return _credentials
        End Get
        Set(ByVal value As ProxyCredentials)
            _credentials = value
            MyBase.MarkAsModified()
        End Set
    End Property
    Private _credentials As ProxyCredentials

    ''' <Summary>Returns a value, if the Address is automaticly determined by the operation system.</Summary>
    Public ReadOnly Property AutomaticAddress As Boolean
        Get
            ' Null, empty and whitespace-only addresses all count as automatic.
            Return String.IsNullOrWhiteSpace(Me.Address)
        End Get
    End Property
#End Region

#Region "Constructors"
    ''' <Summary>Creates a new instance and sets it as loaded.</Summary>
    ''' <remarks>This constructor is used internally during deserialization. Additional modification of properties will set the flag to modified.</remarks>
    Friend Sub New(ByVal source As ProxySource, ByVal address As String,
                   ByVal credentials As ProxyCredentials, Optional ByVal port As Integer? = Nothing, Optional ByVal isNew As Boolean = False)
        MyBase.New(source)
        _address = address
        _credentials = credentials
        _port = port

        ' isNew picks the state. Create passes True, while deserialization keeps the default
        ' False, so the object starts unmodified.
        If isNew Then
            Me.MarkAsNew()
        Else
            Me.MarkAsLoaded()
        End If
    End Sub

    ''' <Summary>Creates a new instance and sets the IsModified status to true.</Summary>
    Public Shared Shadows Function Create(ByVal source As ProxySource, ByVal address As String, ByVal credentials As ProxyCredentials,
                                           Optional ByVal port As Integer? = Nothing) As ProxySpecific
        Return New ProxySpecific(source, address, credentials, port, True)
    End Function

#End Region

#Region "Methods"
    ''' <summary>Compares two instances of Proxy Specific.</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf Not obj.GetType() Is Me.GetType() Then
            Return False
        End If

        Dim obj2 As ProxySpecific = DirectCast(obj, ProxySpecific)
        ' Port is Integer? and is compared with Equals, so two missing ports count as equal.
        ' Address is compared ordinally and case-sensitively.
        ' Credentials use their own Equals, which requires the same credential type.
        Dim isEqual = (Me.Source = obj2.Source AndAlso String.Equals(Me.Address, obj2.Address) AndAlso Me.Port.Equals(obj2.Port)) AndAlso Me.Credentials.Equals(obj2.Credentials)
        If isEqual Then
            Return True
        End If

        Return False
    End Function
#End Region

End Class
