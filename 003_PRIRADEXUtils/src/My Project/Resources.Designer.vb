Imports System.Resources

Namespace My.Resources

   ''' <summary>
   ''' Strongly typed access to the library's Resources.resx (exception and enum texts).
   ''' </summary>
   Friend Module Resources

      Private _resourceManager As ResourceManager

      Friend ReadOnly Property ResourceManager() As ResourceManager
         Get
            If _resourceManager Is Nothing Then
               _resourceManager = New ResourceManager("PRIRADEX.Utils.Resources", GetType(Resources).Assembly)
            End If
            Return _resourceManager
         End Get
      End Property

      ''' <summary>The setting {0} is marked both application- and user-scoped.</summary>
      Friend ReadOnly Property ExceptionInvalidSettingScope() As String
         Get
            Return ResourceManager.GetString("ExceptionInvalidSettingScope")
         End Get
      End Property

      ''' <summary>The setting {0} is marked neither application- nor user-scoped.</summary>
      Friend ReadOnly Property ExceptionMissingSettingScope() As String
         Get
            Return ResourceManager.GetString("ExceptionMissingSettingScope")
         End Get
      End Property

   End Module

End Namespace
