''' <summary>
''' Lets the user pick one culture from a combo box. The caller uses the ShowDialog overload to pass
''' cultures to leave out and, optionally, a list to choose from; Load builds the list from these,
''' and after OK the Culture property returns the selected culture.
''' </summary>
Public Class frmContentLanguages

    Public ReadOnly Property Culture As Globalization.CultureInfo
        Get
            ' Returns Nothing when no item is selected.
            Return DirectCast(Me.cbxLanguages.SelectedItem, Globalization.CultureInfo)
        End Get
    End Property

    ''' <summary>
    ''' Both fields are set by the ShowDialog overload and read when the form loads.
    ''' </summary>
    Private _exceptLanguages As List(Of Globalization.CultureInfo) = Nothing
    Private _allowedLanguages As List(Of Globalization.CultureInfo) = Nothing

    Public Sub New()

        InitializeComponent()
        Me.Icon = NativeMethods.IconFromBitmap(My.Resources.World)
    End Sub

    Private Sub frmContentLanguages_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadLanguages()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub LoadLanguages()

        Me.cbxLanguages.Items.Clear()
        Me.cbxLanguages.DisplayMember = "DisplayName"

        Dim languages As Globalization.CultureInfo()
        ' Without an allowed list, the system languages from Helper are offered instead.
        If _allowedLanguages Is Nothing Then
            languages = Helper.GetAvailableSystemLanguages(_exceptLanguages)
        Else
            languages = FilterAllowedLanguages(_exceptLanguages)
        End If

        For Each [culture] As Globalization.CultureInfo In languages
            ' Skips cultures with an empty name, such as the invariant culture.
            If Not String.IsNullOrEmpty([culture].Name) Then
                Me.cbxLanguages.Items.Add([culture])
            End If
        Next [culture]

        Me.cbxLanguages.Sorted = True
        If Me.cbxLanguages.Items.Count > 0 Then
            ' Preselects the first item so OK yields a culture without further input.
            Me.cbxLanguages.SelectedIndex = 0
        End If

        ' OK is disabled when no language is left after filtering.
        Me.btnOk.Enabled = Me.cbxLanguages.Items.Count > 0

        ' Clear added culture names from dialog instance
        _exceptLanguages = Nothing
    End Sub

    Private Function FilterAllowedLanguages(Optional exceptLanguages As List(Of Globalization.CultureInfo) = Nothing) As Globalization.CultureInfo()

        Dim filteredLanguages As Globalization.CultureInfo()
        If Not exceptLanguages Is Nothing Then
            ' Except also drops duplicates from the allowed list, comparing with CultureInfo
            ' equality.
            filteredLanguages = _allowedLanguages.Except(exceptLanguages).ToArray()
        Else
            filteredLanguages = _allowedLanguages.ToArray()
        End If

        Return filteredLanguages
    End Function

    Public Overloads Function ShowDialog(ByVal ownerWindow As System.Windows.Forms.IWin32Window, ByVal exceptLanguages As List(Of Globalization.CultureInfo), Optional ByVal allowedLanguages As List(Of Globalization.CultureInfo) = Nothing) As System.Windows.Forms.DialogResult
        ' Clearing the exclusions after loading leaves the allowed list in place for a later call.
        _exceptLanguages = exceptLanguages
        _allowedLanguages = allowedLanguages
        Return MyBase.ShowDialog(ownerWindow)
    End Function

End Class
