Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Friend Module Resources

        Friend ReadOnly Property frmEmailProcessor_StatusText_Pending() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_StatusText_Pending", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailProcessor_StatusText_InProgress() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_StatusText_InProgress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailProcessor_StatusText_CompletedSuccessful() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_StatusText_CompletedSuccessful", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailProcessor_StatusText_CompletedWithError() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_StatusText_CompletedWithError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailProcessor_ProgressText_EmailInProgress() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_ProgressText_EmailInProgress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailProcessor_ProgressText_CompletedSuccessful() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_ProgressText_CompletedSuccessful", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailProcessor_ProgressText_CompletedWithErrors() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_ProgressText_CompletedWithErrors", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailProcessor_CertificateCheck_VerificationWarning_Prefix() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_CertificateCheck_VerificationWarning_Prefix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailProcessor_CertificateCheck_VerificationWarning_CertificateIssuer() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_CertificateCheck_VerificationWarning_CertificateIssuer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailProcessor_CertificateCheck_VerificationWarning_CertificateExpiration() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_CertificateCheck_VerificationWarning_CertificateExpiration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailProcessor_CertificateCheck_VerificationWarning_ContinueQuestion() As String
            Get
                Return ResourceManager.GetString("frmEmailProcessor_CertificateCheck_VerificationWarning_ContinueQuestion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailContentSelector_SelectionArea_Title() As String
            Get
                Return ResourceManager.GetString("frmEmailContentSelector_SelectionArea_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailContentSelector_IsValidUserInput_NoContentDefined() As String
            Get
                Return ResourceManager.GetString("frmEmailContentSelector_IsValidUserInput_NoContentDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailContentSelector_IsValidUserInput_NoRecipientDefined() As String
            Get
                Return ResourceManager.GetString("frmEmailContentSelector_IsValidUserInput_NoRecipientDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailContentSelector_IsValidUserInput_NoRemarkSelectedForExport() As String
            Get
                Return ResourceManager.GetString("frmEmailContentSelector_IsValidUserInput_NoRemarkSelectedForExport", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailContentSelector_IsValidUserInput_NoStatusUpdateSelected() As String
            Get
                Return ResourceManager.GetString("frmEmailContentSelector_IsValidUserInput_NoStatusUpdateSelected", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmEmailContentSelector_IsValidUserInput_NoWarningSelected() As String
            Get
                Return ResourceManager.GetString("frmEmailContentSelector_IsValidUserInput_NoWarningSelected", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
