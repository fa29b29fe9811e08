' Defines a WCF service contract for fetching release information for a version, language,
' licencee and auto-update flag. It is offered both as a synchronous call and as a Begin/End
' asynchronous pair. Both forms map to the same action and reply action, so they are one operation
' on the wire. ArgumentFault is declared as a fault on the synchronous form.
Imports System.CodeDom.Compiler
Imports System.ServiceModel
Imports System.Runtime.Serialization

Namespace UpdateService

  <GeneratedCode("System.ServiceModel", "4.0.0.0")>
  <ServiceContract(ConfigurationName:="UpdateService.IUpdateService")>
  Public Interface IUpdateService

    <OperationContract(Action:="http://tempuri.org/IUpdateService/GetReleaseInfo", ReplyAction:="http://tempuri.org/IUpdateService/GetReleaseInfoResponse")>
    <FaultContract(GetType(ArgumentFault), Action:="http://tempuri.org/IUpdateService/GetReleaseInfoArgumentFaultFault", Name:="ArgumentFault", Namespace:="http://schemas.datacontract.org/2004/07/PRIRADEX.aws.WebService")>
    Function GetReleaseInfo(ByVal currentVersion As String, ByVal language As String, ByVal licencee As String, ByVal autoUpdate As Boolean) As ReleaseInfo

    ''' <summary>
    ''' AsyncPattern links this member with EndGetReleaseInfo; the IAsyncResult returned here must
    ''' be passed to EndGetReleaseInfo to obtain the ReleaseInfo.
    ''' </summary>
    <OperationContract(AsyncPattern:=True, Action:="http://tempuri.org/IUpdateService/GetReleaseInfo", ReplyAction:="http://tempuri.org/IUpdateService/GetReleaseInfoResponse")>
    Function BeginGetReleaseInfo(ByVal currentVersion As String, ByVal language As String, ByVal licencee As String, ByVal autoUpdate As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult

    ''' <summary>
    ''' Carries no OperationContract of its own because AsyncPattern on BeginGetReleaseInfo pairs it
    ''' with that call.
    ''' </summary>
    Function EndGetReleaseInfo(ByVal result As System.IAsyncResult) As ReleaseInfo

  End Interface

End Namespace
