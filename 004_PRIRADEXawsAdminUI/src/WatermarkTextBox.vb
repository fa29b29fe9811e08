Option Explicit On
Option Strict On
Option Infer Off

Imports System.ComponentModel
Imports System.Text
Imports System.Windows.Forms.Design
Imports PRIRADEX.aws.Admin.UI.Helper
Imports PRIRADEX.aws.Admin.Core
''' <summary>
''' Erweiterung zur üblichen TextBox mit einem Wasserzeichentext.
''' </summary>
Partial Public Class WatermarkTextBox

    Private PasswordPlaceholderChar As Char = "●"c
    Private _encryptionRequired As Boolean = True         'Gibt an, ob der eingegebene Inhalt noch verschlüsselt werden muss.
    Private _passwordEncrypted As New Core.Security.SecureString ' Verschlüsseltes Passwort
    Private _showClearButton As Boolean = False
    Private _watermarkText As String

#Region "Properties"

    ''' <summary>
    ''' Gets or sets the text of the control.
    ''' </summary>
    <Browsable(True),
     Localizable(True),
     Category("Appearance")>
    Public Shadows Property Text As String
        ' Prüfen, ob die Passwortmaskierung aktiv ist, um ggf. zu verschlüsseln.
        Get
            ' While masked and nothing new was typed, the field only holds placeholder characters,
            ' so the real value comes from the stored password.
            If txtContent.UseSystemPasswordChar Then
                If _encryptionRequired Then Return txtContent.Text
                Return _passwordEncrypted.Value
            Else
                Return txtContent.Text
            End If
        End Get
        Set(value As String)
            If txtContent.UseSystemPasswordChar Then
                _passwordEncrypted.Value = value
                txtContent.Text = GeneratePasswordPlaceholder(value)
                _encryptionRequired = False
            Else
                txtContent.Text = value
            End If
        End Set
    End Property

    <Browsable(True),
     Localizable(True),
     Category("Appearance")>
    Public Property TextWatermark As String
        Get
            Return lblWatermark.Text
        End Get
        Set(value As String)
            lblWatermark.Text = value
            _watermarkText = value
            ' The watermark doubles as the accessible name of the control.
            Me.AccessibleName = _watermarkText
        End Set
    End Property

    <Browsable(True),
     DefaultValue(False),
     Category("Appearance")>
    Public Property ShowClearButton As Boolean
        Get
            Return _showClearButton
        End Get
        Set(value As Boolean)
            _showClearButton = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets whether the <see cref="Text"/> property value should be masked as a password.
    ''' </summary>
    <Browsable(True),
     DefaultValue(False),
     Category("Appearance")>
    Public Property UseSystemPasswordChar As Boolean
        Get
            Return txtContent.UseSystemPasswordChar
        End Get
        Set(value As Boolean)
            If txtContent.UseSystemPasswordChar <> value Then
                txtContent.UseSystemPasswordChar = value

                ' Handelt es sich um das Maskieren, so wird ein Placeholder angezeigt und alle weiteren Eingaben entfernt.
                ' Rückeprung: Der Platzhalter wird entfernt.
                If txtContent.UseSystemPasswordChar Then
                    ' Switching masking off sets the store to Nothing, so it is recreated here.
                    If _passwordEncrypted Is Nothing Then _passwordEncrypted = New Core.Security.SecureString
                    ' Runs the leave logic at once so the current text is stored and replaced by
                    ' placeholders.
                    _encryptionRequired = Not String.IsNullOrEmpty(txtContent.Text)
                    txtContent_Leave(Me, EventArgs.Empty)
                Else
                    ' The Text getter now returns the visible text.
                    If Not _encryptionRequired Then txtContent.Text = _passwordEncrypted.Value
                    _passwordEncrypted = Nothing
                End If
            End If
        End Set
    End Property

#End Region

#Region "Publics"

    Public Sub SelectAll()
        txtContent.SelectAll()
    End Sub

    Public Sub Clear()
        txtContent.Clear()
        If txtContent.UseSystemPasswordChar Then _passwordEncrypted = New Core.Security.SecureString
    End Sub

#End Region

#Region "Privates"

    'PasswortPlatzhalter
    Private Function GeneratePasswordPlaceholder(ByVal baseString As String) As String
        Dim placeholderText As New StringBuilder

        ' e.g. "abc" gives "●●●"; Nothing or empty gives an empty string.
        If String.IsNullOrEmpty(baseString) Then Return placeholderText.ToString

        For i As Integer = 0 To baseString.Length - 1
            placeholderText.Append(PasswordPlaceholderChar)
        Next

        Return placeholderText.ToString
    End Function

#End Region

#Region "Overrides"

    Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal boundsSpecified As BoundsSpecified)
        ' The requested height is ignored; the control is always as high as txtBorder.
        MyBase.SetBoundsCore(x, y, w, Me.txtBorder.Height, boundsSpecified)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        If Not String.IsNullOrWhiteSpace(_watermarkText) AndAlso String.IsNullOrWhiteSpace(Text) Then
            lblWatermark.Text = _watermarkText
            lblWatermark.Visible = True

        End If
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Setzt den Fokus auf das Textfeld.
    ''' </summary>
    Private Sub lblWatermark_Click(sender As Object, e As EventArgs) Handles lblWatermark.Click
        txtContent.Select()
    End Sub

    Private Sub txtContent_TextChanged(sender As Object, e As EventArgs) Handles txtContent.TextChanged
        ' True only for non-empty text typed while masked; Leave uses it to decide whether the
        ' field content is a new password.
        _encryptionRequired = txtContent.UseSystemPasswordChar AndAlso Not String.IsNullOrEmpty(txtContent.Text)

        ' Anzeige Watermark entscheiden.
        lblWatermark.Visible = Not txtContent.Text.Any

        'Clearbutton verstecken bzw. anzeigen.
        If (txtContent.Text.Any OrElse (_passwordEncrypted IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(_passwordEncrypted.Value))) And
            _showClearButton Then
            pbxClear.Visible = True
        Else
            pbxClear.Visible = False
        End If

    End Sub

    Private Sub txtContent_Enter(sender As Object, e As EventArgs) Handles txtContent.Enter
        If txtContent.UseSystemPasswordChar Then
            If Not String.IsNullOrEmpty(txtContent.Text) Then lblWatermark.Text = If(String.IsNullOrWhiteSpace(_watermarkText), My.Resources.WatermarkTextBox_Watermark_NewPassword, _watermarkText)
            ' Entering a masked field empties it, so the password is always retyped completely.
            txtContent.Text = String.Empty
        End If
    End Sub

    Private Sub txtContent_Leave(sender As Object, e As EventArgs) Handles txtContent.Leave
        ' Nur bei aktivierter Verschlüsselung einbeziehen.
        If txtContent.UseSystemPasswordChar Then
            ' Übergebener Inhalt verschlüsseln, um sicherzustellen, dass die Verschlüsselung bei Nichtbenutzung erhalten bleibt.
            If _encryptionRequired Then
                ' Freshly typed text is stored as the real password before the field shows
                ' placeholders.
                _passwordEncrypted.Value = txtContent.Text
                txtContent.Text = GeneratePasswordPlaceholder(txtContent.Text)
                ' Must follow the placeholder assignment, because that assignment raises
                ' TextChanged, which sets the flag back to True.
                _encryptionRequired = False
            Else
                ' Nothing new was typed, so the placeholders for the stored password are restored.
                txtContent.Text = GeneratePasswordPlaceholder(_passwordEncrypted.Value)
            End If
        End If
    End Sub

    Private Sub WatermarkTextBox_EnabledChanged(sender As Object, e As EventArgs) Handles Me.EnabledChanged
        ' Bei Deaktivierung Watermark entfernen
        If Not Enabled Then
            lblWatermark.Visible = False
        Else
            ' Re-enabling recomputes watermark and clear button visibility from the current text.
            txtContent_TextChanged(txtContent, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Leert das Steuerelement schnell.
    ''' </summary>
    Private Sub pbxClear_Click(sender As Object, e As EventArgs) Handles pbxClear.Click
        txtContent.Clear()
        ' Bei Passwort den Encryption reseten
        _passwordEncrypted = New Core.Security.SecureString

        ' Anzeige aktualisieren
        txtContent_Enter(txtContent, EventArgs.Empty)
        txtContent_TextChanged(txtContent, EventArgs.Empty)
    End Sub

    Private Sub WatermarkTextBox_Load(sender As Object, e As EventArgs) Handles Me.Load
        If String.IsNullOrEmpty(_watermarkText) Then
            ' Anhand von Vorgängersteuerelement beschriften.
            Dim prevControl As Control = GetPreviousControl(Me)
            If TypeOf prevControl Is Label Then
                ' Without a watermark, the preceding label names the inner text box for
                ' accessibility.
                txtContent.AccessibleName = prevControl.Text
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The control before this one in its parent's tab order, or Nothing.
    ''' </summary>
    Private Shared Function GetPreviousControl(control As Control) As Control
        If control.Parent Is Nothing Then Return Nothing
        Return control.Parent.GetNextControl(control, False)
    End Function

End Class
