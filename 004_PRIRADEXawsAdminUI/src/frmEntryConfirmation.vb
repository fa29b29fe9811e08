Public Class frmEntryConfirmation

    Private ReadOnly _contentText As String
    Private ReadOnly _entryCount As Integer
    Private ReadOnly _entryName As String
    Private ReadOnly _confirmationButtonText As String
    Private ReadOnly _title As String
    Private ReadOnly _icon As Bitmap
    Private ReadOnly _helpLink As Core.Help.HelpLinkType?

    ''' <summary>
    ''' Use this constructor if you want an entry to be removed.
    ''' </summary>
    ''' <param name="entryCount">The number of entries selected to be deleted.</param>
    ''' <param name="entryName">(Optional) The name of the entry targeted for deletion.</param>
    ''' <param name="icon">(Optional) The icon to display next to the message. Defaults to the Questionmark icon.</param>
    ''' <remarks>The window title will stay the same: Confirm.</remarks>
    Public Sub New(entryCount As Integer, Optional entryName As String = Nothing, Optional icon As Bitmap = Nothing)
        _entryCount = entryCount
        _entryName = entryName
        _icon = icon
        InitializeComponent()
        ' Runs after InitializeComponent because it overwrites designer defaults, and the fields
        ' above must already be set since it reads them.
        SetupUI()
    End Sub

    ''' <summary>
    ''' Use this constructor if you want to display a simple text message with a confirm action.
    ''' </summary>
    ''' <param name="text">The text to be displayed on the panel.</param>
    ''' <param name="confirmationButtonText">(Optional) The text displayed on the ok button. Defaults to Yes.</param>
    ''' <param name="title">(Optional) The window title. Defaults to Confirm.</param>
    ''' <param name="icon">(Optional) The icon to display next to the message. Defaults to the Questionmark icon.</param>
    ''' <param name="helpLink">(Optional) Specify a link alias to show the remark icon. Defaults to Nothing.</param>
    Public Sub New(text As String, Optional confirmationButtonText As String = Nothing, Optional title As String = Nothing,
                   Optional icon As Bitmap = Nothing, Optional helpLink As Core.Help.HelpLinkType? = Nothing)
        _contentText = text
        _confirmationButtonText = confirmationButtonText
        _title = title
        _icon = icon
        _helpLink = helpLink
        InitializeComponent()
        SetupUI()
    End Sub

    ''' <summary>
    ''' Initialize the components on UI construction.
    ''' </summary>
    Private Sub SetupUI()
        ' Caps the label at its designer width with unbounded height, so long text wraps onto more
        ' lines instead of widening the dialog.
        lblContent.MaximumSize = New Size(lblContent.Width, Integer.MaxValue)

        ' A blank or missing title keeps the designer title; the same holds for the icon and the
        ' button text.
        If Not String.IsNullOrWhiteSpace(_title) Then Text = _title
        If _icon IsNot Nothing Then pbxRemove.Image = _icon

        ' Explicit text wins; the delete message is built only when the text is blank.
        If Not String.IsNullOrWhiteSpace(_contentText) Then
            lblContent.Text = _contentText
        Else
            ' Only a count of exactly 1 is singular; 0 or a negative count also gets the plural
            ' text, e.g. "0" formatted in.
            If _entryCount = 1 Then
                ' A name of only spaces is not empty, so it is still formatted into the singular
                ' text.
                If String.IsNullOrEmpty(_entryName) Then
                    lblContent.Text = My.Resources.Common_MessageBox_DeleteBodySingularAnonym
                Else
                    lblContent.Text = String.Format(My.Resources.Common_MessageBox_DeleteBodySingular, _entryName)
                End If
            Else
                lblContent.Text = String.Format(My.Resources.Common_MessageBox_DeleteBodyPlural, _entryCount)
            End If
        End If

        If Not String.IsNullOrWhiteSpace(_confirmationButtonText) Then btnConfirm.Text = _confirmationButtonText
        ' The link shows only when a help link was passed; otherwise its designer target is left
        ' but hidden.
        lnkHelp.Visible = _helpLink IsNot Nothing
        If _helpLink IsNot Nothing Then lnkHelp.Target = _helpLink.Value
    End Sub
End Class
