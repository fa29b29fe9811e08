' Mobile counterpart of the desktop JavaScript file. It builds a MobileXmlFile from the mobile
' remarks, saves it without encryption, and transforms its Document through the embedded mobile
' XSLT into the caller's StreamWriter. Instead of a bare ID, it hands the whole MobileRemarkGroup
' to a MobileTransformationHelper. The stylesheet reaches that helper through the same extension
' namespace as on desktop, and the helper can load the group's category hierarchy on demand.
Imports System.IO
Imports PRIRADEX.aws.Admin.Core.Publish
Imports PRIRADEX.aws.Admin.Core.Endpoints
Imports PRIRADEX.aws.Admin.Core.Security
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Xml.XPath

Public Class MobileJavaScriptFile
    Inherits JavaScriptFileBase

    Private _RemarkGroup As MobileRemarkGroup
    Private _Remarks As List(Of MobileRemark)

    Public ReadOnly Property RemarkGroup() As MobileRemarkGroup
        Get
            Return _RemarkGroup
        End Get
    End Property

    Public Overrides ReadOnly Property RemarkGroupId() As Guid
        Get
            Return Me.RemarkGroup.ID
        End Get
    End Property

    Public ReadOnly Property Remarks() As List(Of MobileRemark)
        Get
            Return _Remarks
        End Get
    End Property

    Public Sub New(ByVal licence As Licence, ByVal remarkGroup As MobileRemarkGroup, ByVal remarks As List(Of MobileRemark), ByVal endpoint As PublishEndpoint)
        MyBase.New(licence, endpoint)
        _RemarkGroup = remarkGroup
        _Remarks = remarks
    End Sub

    Public Shared Function CurrentVersion() As Version
        ' MobileTransformationHelper.GetVersion returns this value in place of the desktop
        ' version. Both are 1.4 here, but they are separate values.
        Return New Version(1, 4)
    End Function

    Public Overrides Sub Save(ByVal sw As StreamWriter)

        'Create default xml file
        Dim xmlFile As New Xml.MobileXmlFile(Me.Licence, Nothing, Me.Remarks)
        ' Built without encryption because the transform reads xmlFile.Document directly.
        xmlFile.Save(Nothing, EncryptionOption.None, Me.Endpoint.PublishRemarkTags, Nothing)

        'Load xml to javascript transformation stylesheet
        Dim xsltDoc As New XmlDocument()
        xsltDoc.LoadXml(My.Resources.MobileRemarksToJavaScript)

        'create helper object to transform with
        Dim helper As New MobileTransformationHelper(Me.RemarkGroup, Me.Endpoint.ID)
        Dim args As New XsltArgumentList()
        args.AddExtensionObject("urn:priradex.aws.helper", helper)

        Dim xslTransform As New XslCompiledTransform()
        xslTransform.Load(xsltDoc)

        'Transform the xml to a javascript file
        xslTransform.Transform(xmlFile.Document.CreateNavigator(), args, sw)
        ' The writer is flushed but left open for the caller.
        sw.Flush()

    End Sub

End Class
