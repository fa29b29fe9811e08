' Represents an XML data source backup as a creation date, kept by the base DataSourceBackup, plus
' a file name fixed at construction; the partial XmlDataProvider is also declared to implement
' IDataProvider.
Imports PRIRADEX.Shared
Imports PRIRADEX.Shared.Diagnostics
Imports PRIRADEX.aws.Admin.Core.Data
Imports PRIRADEX.aws.Admin.Core.System
Imports PRIRADEX.aws.Admin.Core.DirectoryService
Imports System.Xml.Serialization
Imports PRIRADEX.aws.Admin.Core.Configuration
Imports PRIRADEX.aws.Admin.Core.DomainActiveDirectory

Namespace Data.Xml

    Partial Friend Class XmlDataProvider

        Implements IDataProvider

    End Class
#Region "class XmlDataSourceBackup"

    ''' <summary>
    ''' XML-based data source backup.
    ''' </summary>
    Public Class XmlDataSourceBackup

        Inherits DataSourceBackup

        Public ReadOnly Property FileName As String

        Public Sub New(ByVal creationDate As Date, ByVal fileName As String)
            MyBase.New(creationDate)
            ' Sets the implicit backing field of the read-only FileName auto-property.
            _fileName = fileName
        End Sub

    End Class

#End Region

End Namespace
