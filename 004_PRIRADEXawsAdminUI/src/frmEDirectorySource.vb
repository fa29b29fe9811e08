Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Creates or edits one EDirectorySource in frmDirectorySource.
''' </summary>
Public Class frmEDirectorySource
    Inherits frmDirectorySource

    Public ReadOnly Property DirectoryService As EDirectorySource
        Get
            ' After OK this is the EDirectorySource that was passed in and edited in place, or the
            ' one the base built with EDirectorySource.CreateNew.
            Return DirectCast(_source, EDirectorySource)
        End Get
    End Property

    Public Sub New(Optional source As EDirectorySource = Nothing)
        MyBase.New(source, AddressOf EDirectorySource.CreateNew)
        ' Set after the base constructor so these fixed texts replace the base form's captions.
        Text = "eDirectory"
        rdbDefaultAuthentication.Text = "Anonymous"
        lblUsername.Text = "User name (DN):"
    End Sub

End Class
