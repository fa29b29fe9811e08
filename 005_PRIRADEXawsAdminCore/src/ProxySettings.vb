' Turns the persisted proxy choice into an IWebProxy or NetworkCredential for outgoing requests.
' Both shared methods read the global Settings.ProxySettingsInstance and branch on its Source.
' Config starts from WebRequest.DefaultWebProxy, and Specific uses the address and credentials of
' the ProxySpecific stored there. Any other source yields Nothing. A user name with a backslash
' gets the text before the first backslash as its domain.
Imports System.Net
Imports PRIRADEX.Utils
Imports PRIRADEX.Utils.Persistency

Public Class ProxySettings
    Inherits ObjectBase

    Private _proxy As Proxy

    Public Property Proxy() As Proxy
        Get
            Return _proxy
        End Get
        Set(value As Proxy)
            ' Marks the settings modified only when Object.Equals reports a difference.
            If (Not Object.Equals(_proxy, value)) Then
                _proxy = value
                MarkAsModified()
            End If
        End Set
    End Property

    Public Sub New(proxy As Proxy)
        Me._proxy = proxy
        MarkAsLoaded()
    End Sub

    Public Shared Function GetCurrentProxy() As IWebProxy
        Return GetCurrentProxy(Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Custom credentials apply only to the Config source, and only when both user name and
    ''' password are non-Nothing; otherwise the default proxy gets
    ''' CredentialCache.DefaultCredentials.
    ''' </summary>
    Public Shared Function GetCurrentProxy(customProxyUsername As String, customProxyPassword As String) As IWebProxy
        If Settings.ProxySettingsInstance.Proxy.Source = ProxySource.Config Then
            Dim proxy As IWebProxy = WebRequest.DefaultWebProxy
            If proxy IsNot Nothing Then
                If (customProxyUsername IsNot Nothing) AndAlso (customProxyPassword IsNot Nothing) Then
                    If customProxyUsername.Contains("\") Then
                        proxy.Credentials = New NetworkCredential(customProxyUsername, customProxyPassword, Strings.Left(customProxyUsername, customProxyUsername.IndexOf("\"c)))
                    Else
                        proxy.Credentials = New NetworkCredential(customProxyUsername, customProxyPassword)
                    End If
                Else
                    proxy.Credentials = CredentialCache.DefaultCredentials
                End If
            End If
            Return proxy
        ElseIf Settings.ProxySettingsInstance.Proxy.Source = ProxySource.Specific Then
            ' DirectCast throws when the stored proxy reports Source Specific but is not a
            ' ProxySpecific.
            Dim specific As ProxySpecific = DirectCast(Settings.ProxySettingsInstance.Proxy, ProxySpecific)
            Dim proxy As IWebProxy = Nothing
            If specific.AutomaticAddress Then
                proxy = WebRequest.DefaultWebProxy
            Else
                proxy = New WebProxy(specific.Address)
            End If

            If proxy IsNot Nothing Then
                ' Credential sources not listed here leave the proxy's existing credentials
                ' unchanged.
                Select Case specific.Credentials.Source
                    Case ProxyCredentialsSource.None
                        proxy.Credentials = Nothing
                    Case ProxyCredentialsSource.DefaultWindows
                        proxy.Credentials = CredentialCache.DefaultCredentials
                    Case ProxyCredentialsSource.DefaultNetwork
                        proxy.Credentials = CredentialCache.DefaultNetworkCredentials
                    Case ProxyCredentialsSource.Specific
                        Dim spec As ProxyCredentialsSpecific = DirectCast(specific.Credentials, ProxyCredentialsSpecific)
                        If spec.Username.Contains("\") Then
                            proxy.Credentials = New NetworkCredential(spec.Username, spec.Password, Strings.Left(spec.Username, spec.Username.IndexOf("\"c)))
                        Else
                            proxy.Credentials = New NetworkCredential(spec.Username, spec.Password)
                        End If
                End Select
            End If
            Return proxy
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Follows the same branches as GetCurrentProxy but returns only credentials. Config returns
    ''' the default network credentials only when a default proxy exists. DefaultWindows and
    ''' DefaultNetwork both map to DefaultNetworkCredentials here, whereas GetCurrentProxy assigns
    ''' DefaultCredentials for DefaultWindows.
    ''' </summary>
    Public Shared Function GetCurrentNetworkCredentials() As NetworkCredential
        If Settings.ProxySettingsInstance.Proxy.Source = ProxySource.Config Then
            If WebRequest.DefaultWebProxy IsNot Nothing Then
                Return CredentialCache.DefaultNetworkCredentials
            End If
        ElseIf Settings.ProxySettingsInstance.Proxy.Source = ProxySource.Specific Then
            Dim specific As ProxySpecific = DirectCast(Settings.ProxySettingsInstance.Proxy, ProxySpecific)

            Select Case specific.Credentials.Source
                Case ProxyCredentialsSource.None
                    Return Nothing
                Case ProxyCredentialsSource.DefaultWindows
                    Return CredentialCache.DefaultNetworkCredentials
                Case ProxyCredentialsSource.DefaultNetwork
                    Return CredentialCache.DefaultNetworkCredentials
                Case ProxyCredentialsSource.Specific
                    Dim spec As ProxyCredentialsSpecific = DirectCast(specific.Credentials, ProxyCredentialsSpecific)
                    ' Splits off the domain the same way as GetCurrentProxy does.
                    If spec.Username.Contains("\") Then
                        Return New NetworkCredential(spec.Username, spec.Password, Strings.Left(spec.Username, spec.Username.IndexOf("\"c)))
                    Else
                        Return New NetworkCredential(spec.Username, spec.Password)
                    End If
            End Select
        End If
        ' Reached for other sources, for Config without a default proxy, and for credential
        ' sources outside the Select.
        Return Nothing
    End Function
End Class
