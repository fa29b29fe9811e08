' Holds the external-recipient settings as a persistable object: whether the notify dialog is
' shown after a publication, and which culture recipients get by default. The constructor marks
' the object loaded, and the setters later mark it modified so the persistence layer can tell it
' needs saving.
Imports System.Globalization
Imports PRIRADEX.Utils.Persistency

Public Class ExternalRecipientSettings
    Inherits ObjectBase

    Private _ShowNotifyExternalRecipientsDialogAfterPublicationType As ShowNotifyExternalRecipientsDialogAfterPublicationType
    Private _recipientDefaultLanguage As CultureInfo

    ''' <summary>
    ''' Returns or sets ShowNotifyExternalRecipientsDialogAfterPublicationType.
    ''' </summary>
    Public Property ShowNotifyExternalRecipientsDialogAfterPublicationType() As ShowNotifyExternalRecipientsDialogAfterPublicationType
        Get
            Return Me._ShowNotifyExternalRecipientsDialogAfterPublicationType
        End Get
        Set(value As ShowNotifyExternalRecipientsDialogAfterPublicationType)
            ' Marks the object modified on every assignment, even when the same value is set
            ' again, unlike RecipientDefaultLanguage.
            Me._ShowNotifyExternalRecipientsDialogAfterPublicationType = value
            MarkAsModified()
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the default language of recipients.
    ''' </summary>
    Public Property RecipientDefaultLanguage() As CultureInfo
        Get
            Return Me._recipientDefaultLanguage
        End Get
        Set(value As CultureInfo)
            ' Object.Equals treats two Nothing values as equal and otherwise uses CultureInfo
            ' equality, so assigning an equal culture leaves the object unmodified.
            If Not Object.Equals(value, Me._recipientDefaultLanguage) Then
                Me._recipientDefaultLanguage = value
                MarkAsModified()
            End If
        End Set
    End Property

    Public Sub New(showNotifyExternalRecipientsDialogAfterPublicationType As ShowNotifyExternalRecipientsDialogAfterPublicationType, recipientDefaultLanguage As CultureInfo)
        Me._ShowNotifyExternalRecipientsDialogAfterPublicationType = showNotifyExternalRecipientsDialogAfterPublicationType
        Me._recipientDefaultLanguage = recipientDefaultLanguage
        MarkAsLoaded()
    End Sub
End Class
