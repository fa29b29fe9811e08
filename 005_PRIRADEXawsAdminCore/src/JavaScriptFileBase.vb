' Common base for generated remark JavaScript files. It holds the licence and publish endpoint
' given at construction, which subclasses use to build their XML and helper objects. Each subclass
' writes its output to a StreamWriter and reports its remark group ID.
Imports System.IO
Imports PRIRADEX.aws.Admin.Core.Security
Imports PRIRADEX.aws.Admin.Core.Endpoints

Public MustInherit Class JavaScriptFileBase

    Private _Licence As Licence
    Private _Endpoint As PublishEndpoint

    Public MustOverride Sub Save(ByVal sw As StreamWriter)

    Public MustOverride ReadOnly Property RemarkGroupId() As Guid

    Public ReadOnly Property Licence() As Licence
        Get
            Return _Licence
        End Get
    End Property

    Public ReadOnly Property Endpoint() As PublishEndpoint
        Get
            Return _Endpoint
        End Get
    End Property

    Public Sub New(ByVal licence As Licence, ByVal endpoint As PublishEndpoint)
        _Licence = licence
        _Endpoint = endpoint
    End Sub

End Class
