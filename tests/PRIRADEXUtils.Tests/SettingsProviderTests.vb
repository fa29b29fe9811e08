Imports System.Configuration
Imports System.IO
Imports PRIRADEX.Utils.Configuration

''' <summary>
''' A program's provider, as 004's MySettingsProvider: it names the folder and file.
''' </summary>
Public Class TestSettingsProvider
   Inherits CustomFileUserSettingsProvider

   ''' <summary>
   ''' A new folder under the temp path for each test process, so no file from an earlier run
   ''' supplies values; the provider and the test class both use it.
   ''' </summary>
   Public Shared Folder As String = Path.Combine(Path.GetTempPath(), "PRIRADEXUtils.Tests", Guid.NewGuid().ToString("N"))

   Public Sub New()
      ' Hands folder and file name to the base provider, which reads and writes the user settings
      ' in that file.
      MyBase.New(Folder, "user.config")
   End Sub
End Class

''' <summary>
''' Makes ApplicationSettingsBase use TestSettingsProvider for every property of this class.
''' </summary>
<SettingsProvider(GetType(TestSettingsProvider))>
Public Class TestSettings
   Inherits ApplicationSettingsBase

   <UserScopedSetting, DefaultSettingValue("en")>
   Public Property Language As String
      Get
         Return CStr(Me("Language"))
      End Get
      Set(value As String)
         Me("Language") = value
      End Set
   End Property

   <UserScopedSetting, DefaultSettingValue("10")>
   Public Property Interval As Integer
      Get
         Return CInt(Me("Interval"))
      End Get
      Set(value As Integer)
         Me("Interval") = value
      End Set
   End Property

   <ApplicationScopedSetting, DefaultSettingValue("http://localhost")>
   Public ReadOnly Property ServerUrl As String
      Get
         Return CStr(Me("ServerUrl"))
      End Get
   End Property
End Class

Public Class SettingsProviderTests

   Private ReadOnly _file As String = Path.Combine(TestSettingsProvider.Folder, "user.config")

   <Fact>
   Public Sub User_settings_round_trip_through_the_file()
      ' Deleting the folder first makes the run start without a file; the next asserts show the
      ' first read returns the default and writes the file.
      If Directory.Exists(TestSettingsProvider.Folder) Then Directory.Delete(TestSettingsProvider.Folder, True)

      Dim first As New TestSettings()
      Assert.Equal("en", first.Language)
      Assert.True(File.Exists(_file))

      first.Language = "de"
      first.Interval = 42
      first.Save()

      ' A new instance loads from the file, so these values come from disk and not from the first
      ' instance.
      Dim second As New TestSettings()
      Assert.Equal("de", second.Language)
      Assert.Equal(42, second.Interval)
      Assert.Equal("http://localhost", second.ServerUrl)

      ' Only the two user-scoped settings are written as setting elements; the application-scoped
      ' ServerUrl keeps its default and stays out of the file.
      Dim names = XDocument.Load(_file).Descendants("setting").Select(Function(s) s.Attribute("name").Value)
      Assert.Equal({"Interval", "Language"}, names.OrderBy(Function(n) n))
   End Sub

   <Fact>
   Public Sub A_setting_without_scope_cannot_be_saved()
      Dim provider As New TestSettingsProvider()
      ' The empty attribute dictionary gives this property neither UserScopedSetting nor
      ' ApplicationScopedSetting.
      Dim prop As New SettingsProperty("Unscoped", GetType(String), provider, False, "x", SettingsSerializeAs.String, New SettingsAttributeDictionary(), True, True)
      Dim values As New SettingsPropertyValueCollection()
      values.Add(New SettingsPropertyValue(prop) With {.PropertyValue = "y"})

      ' SetPropertyValues refuses the unscoped setting with ConfigurationErrorsException whose
      ' message names it.
      Dim ex = Assert.Throws(Of ConfigurationErrorsException)(Sub() provider.SetPropertyValues(New SettingsContext(), values))
      Assert.Contains("Unscoped", ex.Message)
   End Sub

End Class
