Imports System.IO
Imports System.Windows.Forms
Imports PRIRADEX.aws.Admin.UI
Imports Xunit
Imports AdminSettings = PRIRADEX.aws.Admin.UI.My.MySettings

''' <summary>
''' A list's sorting, kept between two starts in the user settings, which MySettingsProvider keeps
''' in user.config below the roaming application data; and the language stored there.
''' </summary>
Public Class ResourceSettingsTests
    Implements IDisposable

    ' The provider's folder is fixed; a user.config found there is put back afterwards.
    Private ReadOnly _configFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "CYSAREX AG", "PRIRADEX-aws", "Admin", "user.config")
    Private ReadOnly _savedConfig As String = If(File.Exists(_configFile), File.ReadAllText(_configFile), Nothing)

    Public Sub Dispose() Implements IDisposable.Dispose
        If _savedConfig Is Nothing Then
            If File.Exists(_configFile) Then File.Delete(_configFile)
        Else
            File.WriteAllText(_configFile, _savedConfig)
        End If
        AdminSettings.Default.Reload()
    End Sub

    <Fact>
    Public Sub ListSortsByAColumnAndItsSortingIsRestoredAfterAReload()
        Using form As New Form With {.ShowInTaskbar = False}, list As New PRIRADEX.Utils.UI.Forms.ListView With {.View = View.Details}, restored As New PRIRADEX.Utils.UI.Forms.ListView With {.View = View.Details}
            For Each view In {list, restored}
                view.Columns.Add("Name")
                view.Columns.Add("Endpoint")
                view.Items.AddRange({New ListViewItem({"Chur", "b"}), New ListViewItem({"Aarau", "c"}), New ListViewItem({"Bern", "a"})})
                form.Controls.Add(view)
            Next
            form.Show()

            ' A second sort on the same column turns the order round.
            OnMono(Sub() list.Sort(1, SortOrder.Ascending))
            Assert.Equal({"a", "b", "c"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
            OnMono(Sub() list.Sort(1, SortOrder.Ascending))
            Assert.Equal({"c", "b", "a"}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))

            ' As the publication dialog keeps its lists' sorting between two starts.
            list.SaveSortingSettings(AdminSettings.Default.PublicationEndpointSortingColumnSettings)
            AdminSettings.Default.Save()
            AdminSettings.Default.PublicationEndpointSortingColumnSettings.Clear()
            AdminSettings.Default.Reload()
            OnMono(Sub() restored.RestoreSortingSettings(AdminSettings.Default.PublicationEndpointSortingColumnSettings, 0, SortOrder.Ascending))

            Assert.Equal({"c", "b", "a"}, restored.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text))
        End Using
    End Sub

    <Fact>
    Public Sub UserSettingsOpenOnAFirstStartWithNoLanguageStoredAndStoreTheShownOne()
        ' No language stored yet, on a computer in Swiss German.
        AdminSettings.Default.Language = String.Empty
        Dim testCulture = Threading.Thread.CurrentThread.CurrentUICulture
        Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("de-CH")
        Try
            Using dialog As New frmUserspecificSettings With {.ShowInTaskbar = False}
                dialog.Show()

                Assert.Equal("de", AdminSettings.Default.Language)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = testCulture
        End Try
    End Sub

    ''' <summary>
    ''' Sort sets the comparer first and then marks the header's sort arrow through user32, which
    ''' has no native header to reach under Mono.
    ''' </summary>
    Private Shared Sub OnMono(sort As Action)
        Try
            sort()
        Catch ex As System.ComponentModel.Win32Exception When Type.GetType("Mono.Runtime") IsNot Nothing
        End Try
    End Sub
End Class
