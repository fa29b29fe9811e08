' Gives other code in the same assembly read-only access to the form's flag for errors while
' notifying external recipients.
Imports System.Data.SqlClient
Imports System.Threading
Imports PRIRADEX.aws.Admin, PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils, PRIRADEX.Utils.UI
Imports PRIRADEX.Utils.Validation

Partial Public Class frmExternalRecipientsContentSelector
    Inherits System.Windows.Forms.Form

    Friend ReadOnly Property ErrorsExisting() As Boolean
        Get
            ' Reading the flag does not reset it.
            Return _hasErrorWhileNotifyingExternalRecipients
        End Get
    End Property

End Class
