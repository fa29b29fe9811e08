Imports System.Text.RegularExpressions
Imports PRIRADEX.aws.Admin.UI.My.Resources

''' <summary>
''' Dialog that returns a display text and an absolute URI through LinkText and LinkUri. Save
''' overwrites both only when validation passes.
''' </summary>
Public Class frmHyperlink
    'Design-time variables
    Private _cp As New Utils.UI.Forms.CalloutProvider(True)

    'Key control attributes
    Private _editMode As EditMode
    Private _linkText As String
    Private _linkUri As Uri

#Region "Public Properties"

    Public ReadOnly Property LinkText As String
        Get
            Return Me._linkText
        End Get
    End Property

    Public ReadOnly Property LinkUri As Uri
        Get
            Return Me._linkUri
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._editMode = EditMode.Create

        'Setup UI
        SetupUI()
    End Sub

    Public Sub New(ByVal linkText As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._linkText = linkText
        Me._linkUri = LinkUri
        Me._editMode = EditMode.Create

        'Setup UI
        SetupUI()
    End Sub

    Public Sub New(ByVal linkText As String, ByVal linkUri As Uri)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._linkText = linkText
        Me._linkUri = linkUri
        ' This is the only constructor that opens in modify mode, which selects the edit title in
        ' SetupUI.
        Me._editMode = EditMode.Modify

        'Setup UI
        SetupUI()
    End Sub

#End Region

#Region "Private Methods"

    Private Sub frmHyperlink_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Update UI
        UpdateDialogValues()
    End Sub

    ''' <summary>
    ''' Completing the address when the field loses focus shows the user the added scheme before
    ''' saving.
    ''' </summary>
    Private Sub cmbLinkUri_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLinkUri.LostFocus
        CompleteUri()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'Update hyperlink properties
        CompleteUri()

        If IsValidUserInput() Then
            Me._linkUri = New Uri(Me.txtLinkUri.Text)
            If Me.txtLinkText.Text.Trim().Equals(String.Empty) Then
                ' Blank or whitespace-only display text falls back to the URI's string form.
                Me._linkText = Me._linkUri.ToString()
            Else
                Me._linkText = Me.txtLinkText.Text
            End If

            'Return the result
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            'Do nothing
        End If
    End Sub

    Private Sub SetupUI()
        'Setup dialog icon
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.Hyperlink)

        'Setup depending on different edit mode
        If Me._editMode = EditMode.Create Then
            Me.Text = frmHyperlink_Title_CreateHyperlink
        Else
            Me.Text = frmHyperlink_Title_EditHyperlink
        End If
    End Sub

    Private Sub CompleteUri()
        If Regex.IsMatch(Me.txtLinkUri.Text, "^www\..+\.[a-zA-Z]+") Then
            Me.txtLinkUri.Text = Me.txtLinkUri.Text.Insert(0, "http://")
        End If
    End Sub

    Private Function IsValidUserInput() As Boolean
        'Reset error provider
        Me.errProvider.Clear()

        'URI cannot be empty
        If Me.txtLinkUri.Text.Trim().Length = 0 Then
            Me.txtLinkUri.Select()
            ' The label text, with its colon trimmed, names the field in the message.
            Dim errMsg As String = String.Format(Common_RequiredField, Me.Label2.Text.Trim(":"))
            Me.errProvider.SetError(Me.Label2, errMsg)
            Me._cp.Show(Me, Common_IncompleteInput, errMsg, False)
            Return False
        End If

        'URI has to be valid
        Dim parsedUri As Uri = Nothing
        ' Only absolute URIs are accepted, so relative paths are rejected here.
        If Not Uri.TryCreate(Me.txtLinkUri.Text.Trim(), UriKind.Absolute, parsedUri) Then
            Me.txtLinkUri.Select()
            Dim errMsg As String = frmHyperlink_InvalidLinkPattern
            Me.errProvider.SetError(Me.Label2, errMsg)
            Me._cp.Show(Me, Common_IncompleteInput, errMsg, False)
            Return False
        End If

        'User input is valid
        Call Me._cp.Hide()
        Return True
    End Function

    ''' <summary>
    ''' Runs on Load, after a constructor has set the fields. Non-empty supplied text becomes
    ''' read-only, and a missing URI leaves the field as the designer set it.
    ''' </summary>
    Private Sub UpdateDialogValues()
        'Update DisplayText
        If (Not String.IsNullOrEmpty(Me._linkText)) Then
            'Use user-defined DisplayText
            Me.txtLinkText.Text = Me._linkText
            'Hyperlink text cannot be modified when it's user-defined
            Me.txtLinkText.ReadOnly = True
            'Clear initial selection
            Me.txtLinkText.Select(0, 0)
        Else
            Me.txtLinkText.ReadOnly = False
        End If
        'Update URI
        If (Not IsNothing(Me._linkUri)) Then
            Me.txtLinkUri.Text = Me._linkUri.ToString()
        End If
    End Sub

#End Region

End Class
