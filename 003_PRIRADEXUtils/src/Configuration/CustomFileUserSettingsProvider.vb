' Keeps user-scoped settings as configuration/userSettings/setting elements, each with a value
' child and name and serializeAs attributes, in one XML file at the folder and file name given to
' the constructor. GetPropertyValues reads the file into a name-to-text map and gives each
' requested property its stored text, leaving the rest at their defaults; a missing file or folder
' is first created as an empty skeleton. SetPropertyValues creates that skeleton if needed, clears
' every stored setting and writes back the user-scoped values it receives.
Imports System.Collections.Specialized
Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports System.Xml.XPath

Namespace Configuration

   ''' <summary>
   ''' Keeps the user-scoped settings in one XML file (configuration/userSettings/setting) in a
   ''' folder of the program's choosing instead of the default per-version user.config. A program
   ''' derives from it and names the folder and file in its constructor.
   ''' </summary>
   Public Class CustomFileUserSettingsProvider
      Inherits SettingsProvider

      Private ReadOnly _configPath As String
      Private ReadOnly _configFile As String

      Public Sub New(ByVal configPath As String, ByVal configFile As String)
         _configPath = configPath
         _configFile = configFile
      End Sub

      Private ReadOnly Property ConfigFilePath() As String
         Get
            Return Path.Combine(_configPath, _configFile)
         End Get
      End Property

      Public Overrides Sub Initialize(ByVal name As String, ByVal config As NameValueCollection)
         ' ProviderBase.Initialize rejects a null or empty name, so a fallback name is supplied
         ' when none is given.
         If String.IsNullOrEmpty(name) Then name = "CustomFileUserSettingsProvider"
         MyBase.Initialize(name, config)
      End Sub

      ''' <summary>
      ''' Always the entry assembly's name; the setter is ignored.
      ''' </summary>
      Public Overrides Property ApplicationName() As String
         Get
            ' The null-conditional chain yields Nothing when the process has no managed entry
            ' assembly.
            Return Assembly.GetEntryAssembly()?.GetName().Name
         End Get
         Set(ByVal value As String)
         End Set
      End Property

      Public Overrides Function GetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyCollection) As SettingsPropertyValueCollection
         Dim values As New Dictionary(Of String, String)

         Try
            ' Setting names become dictionary keys, so each name must appear only once in the
            ' file.
            For Each setting As XElement In XDocument.Load(ConfigFilePath).XPathSelectElements("configuration/userSettings/setting")
               values.Add(setting.Attribute("name").Value, setting.XPathSelectElement("value").Value)
            Next
         Catch ex As IOException
            ' A missing file or folder creates an empty configuration; every property then keeps
            ' its default value.
            CreateConfig()
         End Try

         Dim propertyValues As New SettingsPropertyValueCollection()
         For Each setting As SettingsProperty In collection
            ' A value just read from the file counts as unchanged.
            Dim value As New SettingsPropertyValue(setting) With {.IsDirty = False}
            Dim serialized As String = Nothing
            ' A setting absent from the file keeps its default.
            If values.TryGetValue(setting.Name, serialized) Then value.SerializedValue = serialized
            propertyValues.Add(value)
         Next

         Return propertyValues
      End Function

      Public Overrides Sub SetPropertyValues(ByVal context As SettingsContext, ByVal collection As SettingsPropertyValueCollection)
         ' XDocument.Load below needs the file; CreateConfig makes the folder and skeleton first.
         If Not File.Exists(ConfigFilePath) Then CreateConfig()

         Dim xml As XDocument = XDocument.Load(ConfigFilePath)
         Dim userSettings As XElement = xml.XPathSelectElement("configuration/userSettings")

         ' Clearing first makes every save a full rewrite: a setting missing from the collection,
         ' or application-scoped, disappears from the file.
         userSettings.RemoveNodes()
         For Each value As SettingsPropertyValue In collection
            If Not IsApplicationScoped(value.Property) Then userSettings.Add(CreatePropertyValue(value))
         Next
         xml.Save(ConfigFilePath)
      End Sub

      Private Sub CreateConfig()
         If Not Directory.Exists(_configPath) Then Directory.CreateDirectory(_configPath)
         ' The skeleton holds the userSettings element that SetPropertyValues selects and fills.
         Call New XDocument(New XDeclaration("1.0", "utf-8", Nothing), New XElement("configuration", New XElement("userSettings"))).Save(ConfigFilePath)
      End Sub

      Private Shared Function CreatePropertyValue(ByVal value As SettingsPropertyValue) As XElement
         Dim text As String
         ' Preference order: a value with no serialized form but a default of "10" is written as
         ' "10"; with neither, an empty value element is written.
         If value.SerializedValue IsNot Nothing Then
            text = value.SerializedValue.ToString()
         ElseIf value.Property.DefaultValue IsNot Nothing Then
            text = value.Property.DefaultValue.ToString()
         Else
            text = String.Empty
         End If

         Return New XElement("setting",
                             New XElement("value", text),
                             New XAttribute("name", value.Name),
                             New XAttribute("serializeAs", value.Property.SerializeAs.ToString()))
      End Function

      ''' <summary>
      ''' Exactly one scope attribute must be present; both or neither throw.
      ''' </summary>
      Private Shared Function IsApplicationScoped(ByVal prop As SettingsProperty) As Boolean
         ' The attribute dictionary is indexed by attribute type and yields Nothing for an
         ' attribute the property lacks.
         Dim applicationScoped As Boolean = prop.Attributes(GetType(ApplicationScopedSettingAttribute)) IsNot Nothing
         Dim userScoped As Boolean = prop.Attributes(GetType(UserScopedSettingAttribute)) IsNot Nothing

         If applicationScoped AndAlso userScoped Then Throw New ConfigurationErrorsException(String.Format(My.Resources.ExceptionInvalidSettingScope, prop.Name))
         If Not applicationScoped AndAlso Not userScoped Then Throw New ConfigurationErrorsException(String.Format(My.Resources.ExceptionMissingSettingScope, prop.Name))

         Return applicationScoped
      End Function

   End Class

End Namespace
