Imports PRIRADEX.Utils.Persistency

''' <summary>Contains the credentials of a specific source.</summary>
''' <seealso cref="ProxyCredentialsSource"/>
Public Class ProxyCredentials
    Inherits ObjectBase

#Region "Properties"
    ''' <summary>Gets or sets the Credential's <see cref="ProxyCredentialsSource"/>.</summary>
    Public Property Source() As ProxyCredentialsSource
        Get
            Return _source
        End Get
        Set(ByVal value As ProxyCredentialsSource)
            _source = value
            MarkAsModified()
        End Set
    End Property
    Private _source As ProxyCredentialsSource

#End Region

#Region "Constructors"
    ''' <summary>Loads a Proxy Credential from a specific object instance and sets it as unmodified.</summary>
    ''' <remarks>This constructor is used internally during deserialization. Additional modification of properties will set the flag to modified.</remarks>
    Friend Sub New(ByVal source As ProxyCredentialsSource)
        _source = source
        ' Marked as loaded so that a freshly deserialized object does not count as a pending
        ' change.
        MyBase.MarkAsLoaded()
    End Sub

    ''' <summary>Creates a new instance and sets it as modified.</summary>
    Private Sub New(ByVal source As ProxyCredentialsSource, ByVal dummy As Object)
        ' dummy only separates this constructor from the Friend one with the same source
        ' parameter. This one marks the instance new instead of loaded.
        _source = source
        MyBase.MarkAsNew()
    End Sub

    ''' <summary>Creates a new Proxy Credential instance and sets the <see cref="ObjectBase.IsModified"/> status to True.</summary>
    Public Shared Shadows Function Create(ByVal source As ProxyCredentialsSource) As ProxyCredentials
        Return New ProxyCredentials(source, Nothing)
    End Function
#End Region

#Region "Methods"

    ''' <summary>Compares two instances of Proxy Credentials.</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf Not obj.GetType() Is Me.GetType() Then
            Return False
        End If

        Dim obj2 As ProxyCredentials = DirectCast(obj, ProxyCredentials)
        ' Only Source is compared; the exact type check above keeps a ProxyCredentialsSpecific
        ' from matching a plain instance.
        If Me.Source = obj2.Source Then
            Return True
        End If

        Return False
    End Function

#End Region

End Class
