' Builds the JavaScript file for a desktop remark group. It wraps the remarks in a DefaultXmlFile
' and saves it without encryption, using the endpoint's tag setting. It then runs the embedded
' XSLT stylesheet over that document and writes the result to the caller's StreamWriter. A
' TransformationHelper carrying the remark group and endpoint IDs is registered as an extension
' object, so the stylesheet can call back for per-endpoint values.
Imports System.IO
Imports PRIRADEX.aws.Admin.Core.Publish
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath

Public Class DefaultJavaScriptFile
    Inherits JavaScriptFileBase

    Private _RemarkGroup As RemarkGroup
    Private _Remarks As List(Of Remark)

    Public ReadOnly Property RemarkGroup() As RemarkGroup
        Get
            Return _RemarkGroup
        End Get
    End Property

    Public Overrides ReadOnly Property RemarkGroupId() As Guid
        Get
            Return Me.RemarkGroup.ID
        End Get
    End Property

    Public ReadOnly Property Remarks() As List(Of Remark)
        Get
            Return _Remarks
        End Get
    End Property

    Public Sub New(ByVal licence As Licence, ByVal remarkGroup As RemarkGroup, ByVal remarks As List(Of Remark), ByVal endpoint As PublishEndpoint)
        MyBase.New(licence, endpoint)
        _RemarkGroup = remarkGroup
        _Remarks = remarks
    End Sub

    Public Shared Function CurrentVersion() As Version
        ' TransformationHelper.GetVersion exposes this value to the stylesheet.
        Return New Version(1, 4)
    End Function

    Public Overrides Sub Save(ByVal sw As StreamWriter)

        'Create default xml file
        Dim dxf As New Xml.DefaultXmlFile(Me.Licence, Nothing, Nothing, False, Nothing, Me.Remarks)
        ' Save must run before the transform, because the transform reads dxf.Document.
        dxf.Save(Nothing, EncryptionOption.None, Me.Endpoint.PublishRemarkTags, Nothing)

        'Load xml to javascript transformation stylesheet
        Dim xsltDoc As New XmlDocument()
        xsltDoc.LoadXml(My.Resources.DesktopRemarksToJavaScript)

        'create helper object to transform with
        Dim helper As New TransformationHelper(Me.RemarkGroup.ID, Me.Endpoint.ID)
        Dim args As New XsltArgumentList()
        ' The stylesheet reaches the helper's methods through this namespace URI, so both must use
        ' the same string.
        args.AddExtensionObject("urn:priradex.aws.helper", helper)

        Dim xslTransform As New XslCompiledTransform()
        xslTransform.Load(xsltDoc)

        'Transform the xml to a javascript file
        xslTransform.Transform(dxf.Document.CreateNavigator(), args, sw)
        ' Output is flushed, but the writer is not closed; the caller still owns it.
        sw.Flush()

    End Sub

End Class
