' Stores where the proxy configuration comes from, as a persistable object, and bases equality on
' that source. Loading code uses the Friend constructor, which marks the object loaded. Create
' uses the private constructor and marks the object new; that constructor's unused second argument
' only keeps the two signatures apart.
Imports PRIRADEX.Utils.Persistency

Public Class Proxy
    Inherits ObjectBase

    Private _source As ProxySource

#Region " Properties "

    ''' <summary>
    ''' Returns or sets the source for proxy configuration.
    ''' </summary>
    Public Property Source() As ProxySource
        Get
            Return _source
        End Get
        Set(value As ProxySource)
            _source = value

            MarkAsModified()
        End Set
    End Property
#End Region

    Friend Sub New(source As ProxySource)
        Me._source = source

        MarkAsLoaded()
    End Sub

    Private Sub New(source As ProxySource, dummy As Object)
        Me._source = source

        MarkAsNew()
    End Sub

    Public Shared Function Create(source As ProxySource) As Proxy
        Return New Proxy(source, Nothing)
    End Function

    ''' <summary>
    ''' Two Nothing values are equal, and a Nothing first argument differs from any object;
    ''' otherwise the instance Equals decides.
    ''' </summary>
    Public Overloads Shared Function Equals(first As Proxy, second As Proxy) As Boolean
        If first Is Nothing Then
            If second Is Nothing Then
                Return True
            Else
                Return False
            End If
        Else
            Return first.Equals(second)
        End If
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        ' Requires the exact runtime type, so objects of different types never compare equal, even
        ' when their Source matches.
        If obj.[GetType]() IsNot [GetType]() Then
            Return False
        End If

        Dim compareTo As Proxy = CType(obj, Proxy)
        If (Me.Source = compareTo.Source) Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
