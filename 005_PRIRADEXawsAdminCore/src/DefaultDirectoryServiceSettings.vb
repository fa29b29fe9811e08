Imports System.Security.Cryptography.X509Certificates
Imports PRIRADEX.Utils.Persistency

''' <summary>
''' Directory-service defaults whose changes are tracked through ObjectBase.
''' </summary>
Public Class DefaultDirectoryServiceSettings
    Inherits ObjectBase

    Private _considerTrustedDomains As Boolean = False
    Private _useSsl As Boolean = True
    Private _considerClientCertificates As Boolean = True

    ''' <summary>
    ''' Returns or sets whether trusted domains should be considered for searching files
    ''' </summary>
    Public Property ConsiderTrustedDomains() As Boolean
        Get
            Return _considerTrustedDomains
        End Get
        Set(value As Boolean)
            ' Marks the object modified only on a real change, so assigning the same value
            ' leaves it unmodified.
            If _considerTrustedDomains <> value Then
                _considerTrustedDomains = value
                MarkAsModified()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets whether ssl should be used when connecting to ldap directories
    ''' </summary>
    Public Property UseSsl() As Boolean
        Get
            Return _useSsl
        End Get
        Set(value As Boolean)
            If _useSsl <> value Then
                _useSsl = value
                MarkAsModified()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets whether client certificates should be send to an Ldap server.
    ''' </summary>
    Public Property ConsiderClientCertificates() As Boolean
        Get
            Return _considerClientCertificates
        End Get
        Set(value As Boolean)
            If _considerClientCertificates <> value Then
                _considerClientCertificates = value
                MarkAsModified()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigns the fields rather than the properties, so loading never triggers MarkAsModified.
    ''' MarkAsLoaded runs last, after all fields are set.
    ''' </summary>
    Public Sub New(considerTrustedDomains As Boolean, useSsl As Boolean, considerClientCertificates As Boolean)
        Me._considerTrustedDomains = considerTrustedDomains
        Me._useSsl = useSsl
        Me._considerClientCertificates = considerClientCertificates
        MarkAsLoaded()
    End Sub
End Class
