''' <summary>
''' Confirmation dialog that fills its message label and remove button from constructor arguments
''' before it is shown. Each constructor stores its own arguments, then calls SetupUI, which reads
''' those fields. Explicit content text takes priority; otherwise the message comes from singular or
''' plural resource strings, depending on the entry count and name.
''' </summary>
Public Class frmRemoveEntryConfirmation

#Region " Locals "

    Private ReadOnly _contentText As String
    Private ReadOnly _entryCount As Integer
    Private ReadOnly _entryName As String
    Private ReadOnly _removeButtonText As String

#End Region

#Region " Construction and disposal "

    Public Sub New(entryCount As Integer, Optional entryName As String = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _entryCount = entryCount
        _entryName = entryName

        ' SetupUI must run after the fields are assigned, because it reads them.
        SetupUI()

    End Sub

    Public Sub New(text As String, Optional removeButtonText As String = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _contentText = text
        _removeButtonText = removeButtonText

        SetupUI()

    End Sub

#End Region

#Region " Private methods "

    Private Sub SetupUI()

        ' Fixing the maximum width to the current width makes long text wrap and grow downward
        ' instead of widening.
        lblContent.MaximumSize = New Size(lblContent.Width, Integer.MaxValue)

        If Not String.IsNullOrWhiteSpace(_contentText) Then
            lblContent.Text = _contentText
        Else
            ' With a count of 1, the message is singular; if there is no name, it is the anonymous
            ' variant. Any other count, such as 3, goes into the plural format.
            If _entryCount = 1 Then
                lblContent.Text = If(
                                    String.IsNullOrEmpty(_entryName),
                                    My.Resources.Common_MessageBox_DeleteBodySingularAnonym,
                                    String.Format(My.Resources.Common_MessageBox_DeleteBodySingular, _entryName))
            Else
                lblContent.Text = String.Format(My.Resources.Common_MessageBox_DeleteBodyPlural, _entryCount)
            End If
        End If

        ' If no button text is given, the designer's default text stays.
        If Not String.IsNullOrWhiteSpace(_removeButtonText) Then
            btnRemove.Text = _removeButtonText
        End If

    End Sub

#End Region

End Class
