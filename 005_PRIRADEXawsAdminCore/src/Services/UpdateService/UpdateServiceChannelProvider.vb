' Checks in the background whether the update web service offers a newer release and reports the
' outcome through callbacks. AsyncCheckForUpdates reads optional proxy credentials from the app
' settings and starts a delegate. That delegate opens a WCF channel via GetChannel, requests
' release info for this version, UI culture and hashed customer id, and then calls the available
' or the error callback. IsSearching reflects a flag the delegate sets. The channel is closed or
' aborted on every path.
Imports System.Configuration
Imports System.Net
Imports System.ServiceModel
Imports System.ServiceModel.Configuration
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.Services.UpdateService.Exceptions
Imports PRIRADEX.aws.Admin.Core.UpdateService
Imports PRIRADEX.Utils.ExceptionHandling
Imports PRIRADEX.Utils.Logging

Namespace Services.UpdateService
    Public Class UpdateServiceChannelProvider
        Private _searching As Boolean = False

        Public ReadOnly Property IsSearching() As Boolean
            Get
                Return _searching
            End Get
        End Property

        Public Sub AsyncCheckForUpdates(autoUpdate As Boolean, updateAvailableCallback As UpdateAvailableDelegate, updateErrorCallback As UpdateErrorDelegate)
            Dim config = ConfigurationManager.AppSettings
            Dim username = config("Proxy_Username")
            Dim password = config("Proxy_Password")

            ' Credentials are used only when both keys exist; a single key counts as none.
            If username IsNot Nothing AndAlso password IsNot Nothing Then
                AsyncCheckForUpdates(autoUpdate, updateAvailableCallback, updateErrorCallback, username, password)
            Else
                AsyncCheckForUpdates(autoUpdate, updateAvailableCallback, updateErrorCallback, Nothing, Nothing)
            End If
        End Sub

        Public Sub AsyncCheckForUpdates(autoUpdate As Boolean, updateAvailableCallback As UpdateAvailableDelegate, updateErrorCallback As UpdateErrorDelegate, username As String, password As String)
            Try
                ' Both callbacks run on the thread-pool thread that executes this delegate, not on
                ' the caller's thread.
                Dim asyncSearch As New Action(Sub()
                                                  Dim updateService As IUpdateService = Nothing
                                                  Try
                                                      _searching = True
                                                      updateService = GetChannel(username, password)
                                                      Dim currentLicence = Licence.GetLicence(Licence.ProductType.DesktopClients)
                                                      ' With a demo desktop licence, the customer id sent
                                                      ' is taken from the mobile-clients licence instead.
                                                      If currentLicence.IsDemoLicence Then currentLicence = Licence.GetLicence(Licence.ProductType.MobileClients)
                                                      Dim releaseInfo = updateService.GetReleaseInfo(My.Application.Info.Version.ToString(), My.Application.UICulture.Name, Encryption.CreateSha1Hash(currentLicence.CustomerId, False), autoUpdate)
                                                      ' The flag is cleared before each callback, so a
                                                      ' handler that reads IsSearching already sees the
                                                      ' search as finished.
                                                      _searching = False
                                                      ' This call is still inside the Try, so an exception
                                                      ' thrown by this callback is reported again through
                                                      ' the error callback.
                                                      updateAvailableCallback.Invoke(New UpdateAvailableEventArgs(releaseInfo))
                                                  Catch ex As Exception When TypeOf ex.GetBaseException() Is WebException
                                                      Dim webEx = DirectCast(ex.GetBaseException(), WebException)

                                                      Dim webResponse = DirectCast(webEx.Response, HttpWebResponse)

                                                      ' A 407 response becomes an UpdateException with
                                                      ' source E2A0 and the original exception as inner.
                                                      ' Any other web failure, including one without an
                                                      ' HTTP response, is passed on unchanged.
                                                      If webResponse IsNot Nothing AndAlso webResponse.StatusCode = HttpStatusCode.ProxyAuthenticationRequired Then
                                                          _searching = False
                                                          updateErrorCallback.Invoke(New UpdateErrorEventArgs(New UpdateException(UpdateException.ExMsg.ProxyAuthenticationRequired, "E2A0", ErrorSeverity.Normal, ex)))
                                                      Else
                                                          _searching = False
                                                          updateErrorCallback.Invoke(New UpdateErrorEventArgs(ex))
                                                      End If
                                                  Catch ex As Exception
                                                      _searching = False
                                                      updateErrorCallback.Invoke(New UpdateErrorEventArgs(ex))
                                                  Finally
                                                      Dim channel = TryCast(updateService, ICommunicationObject)
                                                      If channel IsNot Nothing Then
                                                          Try
                                                              ' Close on a faulted channel throws, so faulted
                                                              ' channels are aborted. If Close fails for any other
                                                              ' reason, the channel is aborted as well.
                                                              If channel.State = CommunicationState.Faulted Then channel.Abort() Else channel.Close()
                                                          Catch
                                                              channel.Abort()
                                                          End Try
                                                      End If
                                                  End Try
                                              End Sub)

                ' Only a failure to start the delegate reaches the outer Catch; errors during the
                ' search are handled inside the delegate.
                asyncSearch.BeginInvoke(Nothing, Nothing)
            Catch ex As Exception
                updateErrorCallback.Invoke(New UpdateErrorEventArgs(ex))
            End Try
        End Sub

        Private Shared Function GetChannel(username As String, password As String) As IUpdateService
            Dim endpointAddress = New EndpointAddress(ApplicationSettings.UpdateServiceUrl)
            Dim config = BindingsSection.GetSection(ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None))
            Dim binding As BasicHttpBinding
            ' A binding named BasicHttpBinding_IUpdateService in the exe configuration takes
            ' priority, but its security mode is forced to Transport. Without it, a Transport
            ' binding with 15-second open, send, receive and close timeouts is built.
            If config.BasicHttpBinding.ContainsKey("BasicHttpBinding_IUpdateService") Then
                binding = New BasicHttpBinding("BasicHttpBinding_IUpdateService")
                binding.Security.Mode = BasicHttpSecurityMode.Transport
            Else
                binding = New BasicHttpBinding(BasicHttpSecurityMode.Transport)
                binding.OpenTimeout = New TimeSpan(0, 0, 15)
                binding.SendTimeout = New TimeSpan(0, 0, 15)
                binding.ReceiveTimeout = New TimeSpan(0, 0, 15)
                binding.CloseTimeout = New TimeSpan(0, 0, 15)
            End If
            ' Sets the process-wide default proxy, which the binding uses through its default
            ' UseDefaultWebProxy setting. Later Config-source calls to GetCurrentProxy then start
            ' from this stored proxy.
            WebRequest.DefaultWebProxy = ProxySettings.GetCurrentProxy(username, password)

            Return New UpdateServiceClient(binding, endpointAddress)
        End Function
    End Class
End Namespace
