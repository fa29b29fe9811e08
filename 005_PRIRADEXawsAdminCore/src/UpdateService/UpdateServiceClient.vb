' Wraps a service channel so callers can ask the update service for release information about a
' given current version, language, licencee and auto-update flag. It offers three calling styles:
' the blocking GetReleaseInfo, the Begin/End pair forwarded straight to the channel, and the
' event-based GetReleaseInfoAsync. In the event-based style, ClientBase.InvokeAsync drives three
' cached delegates in order. The begin handler unpacks the argument array, the end handler packs
' the returned ReleaseInfo into a one-element array, and the completion handler raises
' GetReleaseInfoCompleted with GetReleaseInfoCompletedEventArgs, whose Result reads that array
' back.
Imports System.ServiceModel
Imports System.ServiceModel.Channels

Namespace UpdateService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class GetReleaseInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the operation's outputs as produced by OnEndGetReleaseInfo, which always puts the
        ''' single ReleaseInfo at index 0.
        ''' </summary>
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ReleaseInfo
            Get
                ' AsyncCompletedEventArgs throws here if the call failed or was cancelled, so
                ' reading Result after an error raises instead of returning Nothing; check Error
                ' or Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' Index 0 matches the one-element array built in OnEndGetReleaseInfo; changing
                ' that packing breaks this cast.
                Return CType(Me.results(0),ReleaseInfo)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")> _
    Public Class UpdateServiceClient
        Inherits System.ServiceModel.ClientBase(Of IUpdateService)
        Implements IUpdateService
        
        ''' <summary>
        ''' The constructors only choose how ClientBase finds the endpoint: the default
        ''' configuration, a named configuration, a named configuration with a replacement address,
        ''' or an explicit binding and address.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' These three delegates are created on the first GetReleaseInfoAsync call and then reused
        ''' for every later call on this client.
        ''' </summary>
        Private onBeginGetReleaseInfoDelegate As BeginOperationDelegate
        
        Private onEndGetReleaseInfoDelegate As EndOperationDelegate
        
        Private onGetReleaseInfoCompletedDelegate As System.Threading.SendOrPostCallback
        
        Public Event GetReleaseInfoCompleted As System.EventHandler(Of GetReleaseInfoCompletedEventArgs)
        
        Public Function GetReleaseInfo(ByVal currentVersion As String, ByVal language As String, ByVal licencee As String, ByVal autoUpdate As Boolean) As ReleaseInfo Implements IUpdateService.GetReleaseInfo
            ' Blocks until the reply arrives; channel and fault exceptions propagate to the caller
            ' unchanged.
            Return MyBase.Channel.GetReleaseInfo(currentVersion, language, licencee, autoUpdate)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function BeginGetReleaseInfo(ByVal currentVersion As String, ByVal language As String, ByVal licencee As String, ByVal autoUpdate As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements IUpdateService.BeginGetReleaseInfo
            Return MyBase.Channel.BeginGetReleaseInfo(currentVersion, language, licencee, autoUpdate, callback, asyncState)
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function EndGetReleaseInfo(ByVal result As System.IAsyncResult) As ReleaseInfo Implements IUpdateService.EndGetReleaseInfo
            Return MyBase.Channel.EndGetReleaseInfo(result)
        End Function
        
        ''' <summary>
        ''' The positions in inValues must match the array built in GetReleaseInfoAsync (version,
        ''' language, licencee, autoUpdate); reordering either side silently swaps arguments.
        ''' </summary>
        Private Function OnBeginGetReleaseInfo(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim currentVersion As String = CType(inValues(0),String)
            Dim language As String = CType(inValues(1),String)
            Dim licencee As String = CType(inValues(2),String)
            Dim autoUpdate As Boolean = CType(inValues(3),Boolean)
            Return Me.BeginGetReleaseInfo(currentVersion, language, licencee, autoUpdate, callback, asyncState)
        End Function
        
        Private Function OnEndGetReleaseInfo(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As ReleaseInfo = Me.EndGetReleaseInfo(result)
            Return New Object() {retVal}
        End Function
        
        Private Sub OnGetReleaseInfoCompleted(ByVal state As Object)
            ' GetReleaseInfoCompletedEvent is the backing field Visual Basic creates for the
            ' event; with no subscriber the result is simply dropped.
            If (Not (Me.GetReleaseInfoCompletedEvent) Is Nothing) Then
                Dim e As InvokeAsyncCompletedEventArgs = CType(state,InvokeAsyncCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are carried through as InvokeAsync
                ' reported them, so a failed call still raises the event, carrying the exception.
                RaiseEvent GetReleaseInfoCompleted(Me, New GetReleaseInfoCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        Public Overloads Sub GetReleaseInfoAsync(ByVal currentVersion As String, ByVal language As String, ByVal licencee As String, ByVal autoUpdate As Boolean)
            ' Passes Nothing as userState, so handlers cannot tell overlapping calls apart.
            Me.GetReleaseInfoAsync(currentVersion, language, licencee, autoUpdate, Nothing)
        End Sub
        
        Public Overloads Sub GetReleaseInfoAsync(ByVal currentVersion As String, ByVal language As String, ByVal licencee As String, ByVal autoUpdate As Boolean, ByVal userState As Object)
            If (Me.onBeginGetReleaseInfoDelegate Is Nothing) Then
                Me.onBeginGetReleaseInfoDelegate = AddressOf Me.OnBeginGetReleaseInfo
            End If
            If (Me.onEndGetReleaseInfoDelegate Is Nothing) Then
                Me.onEndGetReleaseInfoDelegate = AddressOf Me.OnEndGetReleaseInfo
            End If
            If (Me.onGetReleaseInfoCompletedDelegate Is Nothing) Then
                Me.onGetReleaseInfoCompletedDelegate = AddressOf Me.OnGetReleaseInfoCompleted
            End If
            ' InvokeAsync calls the begin delegate with this array, calls the end delegate on
            ' completion, then posts the completion delegate through the captured synchronization
            ' context.
            MyBase.InvokeAsync(Me.onBeginGetReleaseInfoDelegate, New Object() {currentVersion, language, licencee, autoUpdate}, Me.onEndGetReleaseInfoDelegate, Me.onGetReleaseInfoCompletedDelegate, userState)
        End Sub
    End Class
End Namespace
