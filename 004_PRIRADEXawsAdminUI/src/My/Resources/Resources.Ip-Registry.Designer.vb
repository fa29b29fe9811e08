Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    Friend Partial Module Resources
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IpEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IpGroupList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpGroupList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IpList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to IP addresses.
        '''</summary>
        Friend ReadOnly Property IpList_FormTitle_Addresses() As String
            Get
                Return ResourceManager.GetString("IpList_FormTitle_Addresses", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &apos;IP address&apos; groups.
        '''</summary>
        Friend ReadOnly Property IpList_FormTitle_AddressGroups() As String
            Get
                Return ResourceManager.GetString("IpList_FormTitle_AddressGroups", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Copy &apos;IP address&apos; ID.
        '''</summary>
        Friend ReadOnly Property IpList_Option_AddressCopyId() As String
            Get
                Return ResourceManager.GetString("IpList_Option_AddressCopyId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Create &apos;IP address&apos;....
        '''</summary>
        Friend ReadOnly Property IpList_Option_AddressCreate() As String
            Get
                Return ResourceManager.GetString("IpList_Option_AddressCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Delete &apos;IP address&apos;....
        '''</summary>
        Friend ReadOnly Property IpList_Option_AddressDelete() As String
            Get
                Return ResourceManager.GetString("IpList_Option_AddressDelete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Edit &apos;IP address&apos;....
        '''</summary>
        Friend ReadOnly Property IpList_Option_AddressEdit() As String
            Get
                Return ResourceManager.GetString("IpList_Option_AddressEdit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Copy &apos;IP address&apos; group ID.
        '''</summary>
        Friend ReadOnly Property IpList_Option_AddressGroupCopyId() As String
            Get
                Return ResourceManager.GetString("IpList_Option_AddressGroupCopyId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create &apos;IP address&apos; group....
        '''</summary>
        Friend ReadOnly Property IpList_Option_AddressGroupCreate() As String
            Get
                Return ResourceManager.GetString("IpList_Option_AddressGroupCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Delete &apos;IP address&apos; group....
        '''</summary>
        Friend ReadOnly Property IpList_Option_AddressGroupDelete() As String
            Get
                Return ResourceManager.GetString("IpList_Option_AddressGroupDelete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Edit &apos;IP address&apos; group....
        '''</summary>
        Friend ReadOnly Property IpList_Option_AddressGroupEdit() As String
            Get
                Return ResourceManager.GetString("IpList_Option_AddressGroupEdit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IpPackage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpPackage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IpPackageAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpPackageAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IpPackageDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpPackageDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IpPackageEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpPackageEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IpPool() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpPool", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IpPoolBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpPoolBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IpPoolBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IpPoolBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a new running  <b><see cref=&quot;Type&quot;/></b> message and kill it when the user closed the displayed one. All other running <b><see cref=&quot;Type&quot;/></b> messages will stay open..
        '''</summary>
        Friend ReadOnly Property KillTypeSelection_KillTypeKillNewActionDescription() As String
            Get
                Return ResourceManager.GetString("KillTypeSelection_KillTypeKillNewActionDescription", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Kill new.
        '''</summary>
        Friend ReadOnly Property KillTypeSelection_KillTypeKillNewActionName() As String
            Get
                Return ResourceManager.GetString("KillTypeSelection_KillTypeKillNewActionName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a new running  <b><see cref=&quot;Type&quot;/></b> message, close all other running <b><see cref=&quot;Type&quot;/></b> messages and put the new one to top.
        '''</summary>
        Friend ReadOnly Property KillTypeSelection_KillTypeKillNewAndCloseOldActionDescription() As String
            Get
                Return ResourceManager.GetString("KillTypeSelection_KillTypeKillNewAndCloseOldActionDescription", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Kill new and close old.
        '''</summary>
        Friend ReadOnly Property KillTypeSelection_KillTypeKillNewAndCloseOldActionName() As String
            Get
                Return ResourceManager.GetString("KillTypeSelection_KillTypeKillNewAndCloseOldActionName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Create a new running  <b><see cref=&quot;Type&quot;/></b> message, kill all other running <b><see cref=&quot;Type&quot;/></b> messages and put the new one to top.
        '''</summary>
        Friend ReadOnly Property KillTypeSelection_KillTypeKillNewAndKillOldActionDescription() As String
            Get
                Return ResourceManager.GetString("KillTypeSelection_KillTypeKillNewAndKillOldActionDescription", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Kill new and kill old.
        '''</summary>
        Friend ReadOnly Property KillTypeSelection_KillTypeKillNewAndKillOldActionName() As String
            Get
                Return ResourceManager.GetString("KillTypeSelection_KillTypeKillNewAndKillOldActionName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No kill, just try to put all running <b><see cref=&quot;Type&quot;/></b> message to top. If no <b><see cref=&quot;Type&quot;/></b> item is running, create a new one..
        '''</summary>
        Friend ReadOnly Property KillTypeSelection_KillTypeNoneActionDescription() As String
            Get
                Return ResourceManager.GetString("KillTypeSelection_KillTypeNoneActionDescription", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to No kill.
        '''</summary>
        Friend ReadOnly Property KillTypeSelection_KillTypeNoneActionName() As String
            Get
                Return ResourceManager.GetString("KillTypeSelection_KillTypeNoneActionName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LanguageAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanguageAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LanguageDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanguageDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LanguageEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LanguageEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Loading() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Loading", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LocationRestart() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LocationRestart", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Lock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Lock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LockBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LockBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LockOpenGrayscale() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LockOpenGrayscale", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Could not store the provider list configuration. An administrator possibly denied the permission..
        '''</summary>
        Friend ReadOnly Property Main_Exception_ProviderStoreFailedException() As String
            Get
                Return ResourceManager.GetString("Main_Exception_ProviderStoreFailedException", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to ws.Admin options could not create its configuration file in a system directory. Please specify a local directory different from the misbehaving system one..
        '''</summary>
        Friend ReadOnly Property Main_Main_IOException_XmlFileCreate() As String
            Get
                Return ResourceManager.GetString("Main_Main_IOException_XmlFileCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Either dongle or provided driver signature is invalid..
        '''</summary>
        Friend ReadOnly Property Main_Main_MessageBoxInvalidLicenceBody() As String
            Get
                Return ResourceManager.GetString("Main_Main_MessageBoxInvalidLicenceBody", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Invalid licence.
        '''</summary>
        Friend ReadOnly Property Main_Main_MessageBoxInvalidLicenceCaption() As String
            Get
                Return ResourceManager.GetString("Main_Main_MessageBoxInvalidLicenceCaption", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Driver signature is invalid..
        '''</summary>
        Friend ReadOnly Property Main_Main_MessageBoxInvalidSignatureBody() As String
            Get
                Return ResourceManager.GetString("Main_Main_MessageBoxInvalidSignatureBody", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Invalid signature.
        '''</summary>
        Friend ReadOnly Property Main_Main_MessageBoxInvalidSignatureCaption() As String
            Get
                Return ResourceManager.GetString("Main_Main_MessageBoxInvalidSignatureCaption", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The xml config could not be accessed. A unknown process might have locked the file.
        '''</summary>
        Friend ReadOnly Property Main_Main_XmlException_FileLockedByUnknownProcess() As String
            Get
                Return ResourceManager.GetString("Main_Main_XmlException_FileLockedByUnknownProcess", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to System suspended.
        '''</summary>
        Friend ReadOnly Property Main_SystemSuspended() As String
            Get
                Return ResourceManager.GetString("Main_SystemSuspended", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeams() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeams", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Microsoft Teams - Channels.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList_FormTitle_Channels() As String
            Get
                Return ResourceManager.GetString("MicrosoftTeamsList_FormTitle_Channels", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Microsoft Teams - Groups.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList_FormTitle_Groups() As String
            Get
                Return ResourceManager.GetString("MicrosoftTeamsList_FormTitle_Groups", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Copy &apos;Microsoft team channel&apos; ID.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList_Option_TeamsChannelCopyId() As String
            Get
                Return ResourceManager.GetString("MicrosoftTeamsList_Option_TeamsChannelCopyId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Create &apos;Microsoft team channel&apos;....
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList_Option_TeamsChannelCreate() As String
            Get
                Return ResourceManager.GetString("MicrosoftTeamsList_Option_TeamsChannelCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Edit &apos;Microsoft team channel&apos;....
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList_Option_TeamsChannelEdit() As String
            Get
                Return ResourceManager.GetString("MicrosoftTeamsList_Option_TeamsChannelEdit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Remove &apos;Microsoft team channel&apos;....
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList_Option_TeamsChannelRemove() As String
            Get
                Return ResourceManager.GetString("MicrosoftTeamsList_Option_TeamsChannelRemove", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Copy &apos;Microsoft team group&apos; ID.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList_Option_TeamsGroupCopyId() As String
            Get
                Return ResourceManager.GetString("MicrosoftTeamsList_Option_TeamsGroupCopyId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Create &apos;Microsoft team group&apos;....
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList_Option_TeamsGroupCreate() As String
            Get
                Return ResourceManager.GetString("MicrosoftTeamsList_Option_TeamsGroupCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Edit &apos;Microsoft team group&apos;....
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList_Option_TeamsGroupEdit() As String
            Get
                Return ResourceManager.GetString("MicrosoftTeamsList_Option_TeamsGroupEdit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Remove &apos;Microsoft team group&apos;....
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsList_Option_TeamsGroupRemove() As String
            Get
                Return ResourceManager.GetString("MicrosoftTeamsList_Option_TeamsGroupRemove", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsPackage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsPackage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsPackageAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsPackageAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsPackageEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsPackageEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsPackageList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsPackageList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsPackageRemove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsPackageRemove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsPoolBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsPoolBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MicrosoftTeamsRemove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MicrosoftTeamsRemove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Minus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Minus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Clients.
        '''</summary>
        Friend ReadOnly Property MobileClients() As String
            Get
                Return ResourceManager.GetString("MobileClients", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All mobile devices.
        '''</summary>
        Friend ReadOnly Property MobileDeviceList_Filter_All() As String
            Get
                Return ResourceManager.GetString("MobileDeviceList_Filter_All", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Mobile devices.
        '''</summary>
        Friend ReadOnly Property MobileDeviceList_FormTitle() As String
            Get
                Return ResourceManager.GetString("MobileDeviceList_FormTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Loading mobile devices....
        '''</summary>
        Friend ReadOnly Property MobileDeviceList_Message_LoadingDevices() As String
            Get
                Return ResourceManager.GetString("MobileDeviceList_Message_LoadingDevices", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Really want to delete this device? All related push notification queue entries will be deleted too.
        '''</summary>
        Friend ReadOnly Property MobileDeviceList_MessageBox_DeleteDevice() As String
            Get
                Return ResourceManager.GetString("MobileDeviceList_MessageBox_DeleteDevice", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Really want to delete these devices? All related push notification queue entries will be deleted too.
        '''</summary>
        Friend ReadOnly Property MobileDeviceList_MessageBox_DeleteDevices() As String
            Get
                Return ResourceManager.GetString("MobileDeviceList_MessageBox_DeleteDevices", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Cleanup devices with no subscriptions that were registered by email.
        '''</summary>
        Friend ReadOnly Property MobileDeviceList_Option_CleanUpDevicesRegisteredByMail() As String
            Get
                Return ResourceManager.GetString("MobileDeviceList_Option_CleanUpDevicesRegisteredByMail", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Delete device.
        '''</summary>
        Friend ReadOnly Property MobileDeviceList_Option_Delete() As String
            Get
                Return ResourceManager.GetString("MobileDeviceList_Option_Delete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Reload devices.
        '''</summary>
        Friend ReadOnly Property MobileDeviceList_Option_Reload() As String
            Get
                Return ResourceManager.GetString("MobileDeviceList_Option_Reload", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Edit de_vice subscriptions.
        '''</summary>
        Friend ReadOnly Property MobileDeviceList_Option_Subscriptions() As String
            Get
                Return ResourceManager.GetString("MobileDeviceList_Option_Subscriptions", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MobileDeviceSubscriptions() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MobileDeviceSubscriptions", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MobileRemark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MobileRemark", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MobileRemarkGroup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MobileRemarkGroup", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Saving....
        '''</summary>
        Friend ReadOnly Property MobileRemarkGroup_LoadingIndicator_Message_Saving() As String
            Get
                Return ResourceManager.GetString("MobileRemarkGroup_LoadingIndicator_Message_Saving", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MobileRemarkGroupBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MobileRemarkGroupBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MobileRemarkGroupBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MobileRemarkGroupBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MobileRemarkGroupPublished() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MobileRemarkGroupPublished", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MobileRemarkGroupUnpublished() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MobileRemarkGroupUnpublished", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property MobileRemarkSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MobileRemarkSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NoteAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoteAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NoteArchive() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoteArchive", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NoteDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoteDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NoteEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoteEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NoteExcelExport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoteExcelExport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NoteExport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoteExport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotFound() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotFound", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationFullscreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationFullscreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationFullscreenSelected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationFullscreenSelected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationFullscreenSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationFullscreenSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationFullscreenSmallSelected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationFullscreenSmallSelected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationFullscreenTiny() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationFullscreenTiny", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationInsertion() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationInsertion", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationInsertionSelected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationInsertionSelected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationInsertionSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationInsertionSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationInsertionSmallSelected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationInsertionSmallSelected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationInsertionTiny() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationInsertionTiny", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationSilent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationSilent", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationSilentSelected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationSilentSelected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationSilentSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationSilentSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationSilentSmallSelected() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationSilentSmallSelected", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property NotificationSilentTiny() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NotificationSilentTiny", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property OutputFormat() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OutputFormat", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PackageAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PackageAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PackageDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PackageDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PackageEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PackageEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Paste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Paste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PasteSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PasteSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Plus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Plus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property PreviewSilentHint() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PreviewSilentHint", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Data changed..
        '''</summary>
        Friend ReadOnly Property Publish_DataChanged() As String
            Get
                Return ResourceManager.GetString("Publish_DataChanged", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to  notification was directly sent to 1 device..
        '''</summary>
        Friend ReadOnly Property PushNotification_NotifiedDevice() As String
            Get
                Return ResourceManager.GetString("PushNotification_NotifiedDevice", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to  notification was directly sent to {0} devices..
        '''</summary>
        Friend ReadOnly Property PushNotification_NotifiedDevices() As String
            Get
                Return ResourceManager.GetString("PushNotification_NotifiedDevices", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Questionmark() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Questionmark", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property QuestionmarkBlue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("QuestionmarkBlue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Refresh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Refresh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Refreshing impact.
        '''</summary>
        Friend ReadOnly Property RefreshingImpact() As String
            Get
                Return ResourceManager.GetString("RefreshingImpact", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Registration() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Registration", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RegistrationBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistrationBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RegistrationBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistrationBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Registration option does not exist. Click OK to recreate it..
        '''</summary>
        Friend ReadOnly Property RegistrationOptionDetails_NonExisting() As String
            Get
                Return ResourceManager.GetString("RegistrationOptionDetails_NonExisting", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Registration options.
        '''</summary>
        Friend ReadOnly Property RegistrationOptionsView_FormTitle() As String
            Get
                Return ResourceManager.GetString("RegistrationOptionsView_FormTitle", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Registry() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Registry", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RegistryAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RegistryEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RegistryEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
