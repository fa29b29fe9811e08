''' <summary>
''' Three choices for when the send-email dialog appears after publication.
''' </summary>
Public Enum ShowSendEmailDialogAfterPublicationType
    OnlyIfRecipientsExist
    Always
    Never
End Enum
