Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one ActiveDirectorySource in frmDirectorySource.
''' </summary>
Public Class frmActiveDirectorySource
    Inherits frmDirectorySource

    Public ReadOnly Property DirectoryService As ActiveDirectorySource
        Get
            Return DirectCast(_source, ActiveDirectorySource)
        End Get
    End Property

    ''' <summary>
    ''' Without a source, the base form is given ActiveDirectorySource.CreateNew as its factory.
    ''' DirectoryService casts the base form's _source back to ActiveDirectorySource.
    ''' </summary>
    Public Sub New(Optional source As ActiveDirectorySource = Nothing)
        MyBase.New(source, AddressOf ActiveDirectorySource.CreateNew)
    End Sub

End Class
