' Edits the reading confirmation settings: which confirmation level is required and which web
' service URL receives the confirmations. The level is stored only in four radio buttons, and the
' URL only in a text box. The default service URL is read once from ApplicationSettings and shown
' as a hint. A URL counts as custom only when it is non-blank and differs from that default, and
' only a custom URL is checked by IsValidUserInput. Errors are reported through both the
' ErrorProvider and the CalloutProvider.
Imports PRIRADEX.aws.Admin.Core
Imports PRIRADEX.Utils.UI.Forms

Public Class ReadingConfirmationServiceSettings

#Region "Member variables"
    ''' <summary>
    ''' Captured before InitializeComponent so the default hint can be formatted from it.
    ''' </summary>
    ReadOnly _defaultCountServiceUrl As String
#End Region

#Region "Properties"
    Property RequiredConfirmation As ConfirmationType
        Get
            If rdbDisabled.Checked Then Return ConfirmationType.None
            ' Levels are cumulative: Affected implies Displayed and Read, so for example a setter
            ' value of Affected alone reads back as Read Or Displayed Or Affected.
            If rdbAffected.Checked Then Return ConfirmationType.Read Or ConfirmationType.Displayed Or ConfirmationType.Affected
            If rdbDisplayed.Checked Then Return ConfirmationType.Read Or ConfirmationType.Displayed

            ' Reached when rdbRead is checked, and also when no button is checked.
            Return ConfirmationType.Read
        End Get
        Set(value As ConfirmationType)
            If value = ConfirmationType.None Then
                rdbDisabled.Checked = True
            ElseIf value.HasFlag(ConfirmationType.Affected) Then
                rdbAffected.Checked = True
            ElseIf value.HasFlag(ConfirmationType.Displayed) Then
                rdbDisplayed.Checked = True
            Else
                rdbRead.Checked = True
            End If
        End Set
    End Property

    Property WebServiceUrl As Uri
        Get
            Dim url As String = txtReadingConfirmationServiceUrl.Text.Trim
            If String.IsNullOrEmpty(url) Then Return Nothing
            ' New Uri throws for relative or malformed text such as "abc"; IsValidUserInput
            ' catches this and reports it.
            Return New Uri(url)
        End Get
        Set(ByVal value As Uri)
            txtReadingConfirmationServiceUrl.Text = If(value Is Nothing, String.Empty, value.ToString)
        End Set
    End Property

    Public ReadOnly Property IsCustomWebServiceUrl As Boolean
        Get
            Return IsCustomCountServiceUrl(txtReadingConfirmationServiceUrl.Text)
        End Get
    End Property

#End Region

#Region "Constructor"

    Public Sub New()
        _defaultCountServiceUrl = ApplicationSettings.ReadingConfirmationServiceUrl.ToString

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Informationstexte 
        lblWebServiceDefaultValue.Text = String.Format(My.Resources.Common_DefaultValue, _defaultCountServiceUrl)
    End Sub

    Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
        ' The size comes from the table layout alone, so the control sizes to its content.
        Return tlpContent.GetPreferredSize(proposedSize)
    End Function

#End Region

#Region "Methods"

    Public Function IsValidUserInput(errProvider As ErrorProvider, calloutProvider As CalloutProvider) As Boolean
        ' Clearing first removes errors left over from a previous check.
        errProvider.Clear()

        ' A blank URL, or one equal to the default, skips validation and is accepted.
        If IsCustomWebServiceUrl Then
            Try
                Dim serviceUri = WebServiceUrl
                If serviceUri Is Nothing Then
                    Dim msg As String = My.Resources.Common_InvalidUrl
                    errProvider.SetError(txtReadingConfirmationServiceUrl, msg)
                    calloutProvider.Show(ParentForm, My.Resources.Common_InvalidInput, msg, False)
                    Return False
                End If
                If serviceUri.Scheme <> Uri.UriSchemeHttp AndAlso serviceUri.Scheme <> Uri.UriSchemeHttps Then
                    Dim msg As String = My.Resources.Common_InvalidUrl_Http
                    errProvider.SetError(txtReadingConfirmationServiceUrl, msg)
                    calloutProvider.Show(ParentForm, My.Resources.Common_InvalidInput, msg, False)
                    Return False
                End If
            Catch ex As Exception
                ' Any trailing colons are stripped from the echoed input before it is shown in the
                ' message.
                Dim msg As String = String.Format(My.Resources.Common_InvalidInputInField, txtReadingConfirmationServiceUrl.Text.TrimEnd(":"c))
                errProvider.SetError(txtReadingConfirmationServiceUrl, msg)
                calloutProvider.Show(ParentForm, My.Resources.Common_InvalidInput, msg, False)
                Return False
            End Try
        End If

        Return True
    End Function

    Private Function IsCustomCountServiceUrl(input As String) As Boolean
        Return Not String.IsNullOrWhiteSpace(input) AndAlso input.Trim <> _defaultCountServiceUrl
    End Function

#End Region

End Class
