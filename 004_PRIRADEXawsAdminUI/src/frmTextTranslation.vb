Imports System.Globalization
Imports PRIRADEX.aws.Admin.Core

''' <summary>
''' Edits the translations of one multilingual text: the default text and the text per
''' available culture, one at a time. The editors hand in a clone in Localization and copy the
''' result back on OK. The remark arguments describe where the text belongs (for variables and
''' links in the rich editors); this plain editor shows the text as it is stored.
''' </summary>
Public Class frmTextTranslation

    Private _currentCulture As CultureInfo
    Private _isLoading As Boolean

    Public Property Localization As MultilingualString = New MultilingualString()
    Public Property Culture As CultureInfo
    Public Property AvailableCultures As List(Of CultureInfo) = New List(Of CultureInfo)
    ''' <summary>
    ''' True for plain text such as a reason; False for message content.
    ''' </summary>
    Public Property TextMode As Boolean
    Public Property MaxLength As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(showHyperlinkActions As Boolean, showVariableActions As Boolean, showSelectExistingTextAction As Boolean,
                   remark As Object, fragment As TextFragment,
                   startTime As Date?, endTime As Date?, currentEndTime As Date?, referenceDate As Date?)
        Me.New()
    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If MaxLength > 0 Then txtText.MaxLength = MaxLength
        _isLoading = True
        cbxCulture.Items.Add(My.Resources.Common_Culture_Default)
        For Each availableCulture In AvailableCultures
            cbxCulture.Items.Add(availableCulture)
        Next
        cbxCulture.DisplayMember = "DisplayName"
        _isLoading = False
        cbxCulture.SelectedItem = If(Culture IsNot Nothing AndAlso cbxCulture.Items.Contains(Culture), CObj(Culture), cbxCulture.Items(0))
    End Sub

    Private Sub StoreCurrentText()
        Localization.SetLocalization(_currentCulture, txtText.Text)
    End Sub

    Private Sub cbxCulture_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxCulture.SelectedIndexChanged
        If _isLoading Then Return
        If cbxCulture.Tag IsNot Nothing Then StoreCurrentText()
        ' The first entry stands for the default text (culture Nothing).
        _currentCulture = TryCast(cbxCulture.SelectedItem, CultureInfo)
        txtText.Text = Localization.GetLocalization(_currentCulture)
        cbxCulture.Tag = True
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        StoreCurrentText()
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
