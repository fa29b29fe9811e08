Option Strict On
Option Explicit On

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PRIRADEX.aws.Admin.UI.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ActiveDeutsch() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveDeutsch", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ActiveDirectoryComputer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveDirectoryComputer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ActiveDirectoryGroup() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveDirectoryGroup", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ActiveDirectoryUser() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveDirectoryUser", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ActiveEnglish() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ActiveEnglish", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AdminModePermissionMissing() As String
            Get
                Return ResourceManager.GetString("AdminModePermissionMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AdminModePermissionMissingCaption() As String
            Get
                Return ResourceManager.GetString("AdminModePermissionMissingCaption", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Application() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Application", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationImport() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationImport", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_FormTitle_ApplicationGroups() As String
            Get
                Return ResourceManager.GetString("ApplicationList_FormTitle_ApplicationGroups", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_FormTitle_Applications() As String
            Get
                Return ResourceManager.GetString("ApplicationList_FormTitle_Applications", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_ImportApplications_MessageBoxErrorImportFailedBodyPlural() As String
            Get
                Return ResourceManager.GetString("ApplicationList_ImportApplications_MessageBoxErrorImportFailedBodyPlural", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_ImportApplications_MessageBoxErrorImportFailedBodySingular() As String
            Get
                Return ResourceManager.GetString("ApplicationList_ImportApplications_MessageBoxErrorImportFailedBodySingular", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_ImportApplications_MessageBoxErrorImportFailedCaption() As String
            Get
                Return ResourceManager.GetString("ApplicationList_ImportApplications_MessageBoxErrorImportFailedCaption", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_ImportApplications_MessageBoxExistsBody() As String
            Get
                Return ResourceManager.GetString("ApplicationList_ImportApplications_MessageBoxExistsBody", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_ImportApplications_MessageBoxExistsCaption() As String
            Get
                Return ResourceManager.GetString("ApplicationList_ImportApplications_MessageBoxExistsCaption", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_ImportApplications_MessageBoxNotAllAppsCanBeImportedBodyPlural() As String
            Get
                Return ResourceManager.GetString("ApplicationList_ImportApplications_MessageBoxNotAllAppsCanBeImportedBodyPlural", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_ImportApplications_MessageBoxNotAllAppsCanBeImportedBodySingular() As String
            Get
                Return ResourceManager.GetString("ApplicationList_ImportApplications_MessageBoxNotAllAppsCanBeImportedBodySingular", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_ImportApplications_MessageBoxNotAllAppsCanBeImportedCaption() As String
            Get
                Return ResourceManager.GetString("ApplicationList_ImportApplications_MessageBoxNotAllAppsCanBeImportedCaption", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_Option_ApplicationCreate() As String
            Get
                Return ResourceManager.GetString("ApplicationList_Option_ApplicationCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_Option_ApplicationDelete() As String
            Get
                Return ResourceManager.GetString("ApplicationList_Option_ApplicationDelete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_Option_ApplicationEdit() As String
            Get
                Return ResourceManager.GetString("ApplicationList_Option_ApplicationEdit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_Option_ApplicationImport() As String
            Get
                Return ResourceManager.GetString("ApplicationList_Option_ApplicationImport", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_Option_CopyApplicationGroupId() As String
            Get
                Return ResourceManager.GetString("ApplicationList_Option_CopyApplicationGroupId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_Option_CopyApplicationId() As String
            Get
                Return ResourceManager.GetString("ApplicationList_Option_CopyApplicationId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_Option_GroupCreate() As String
            Get
                Return ResourceManager.GetString("ApplicationList_Option_GroupCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_Option_GroupDelete() As String
            Get
                Return ResourceManager.GetString("ApplicationList_Option_GroupDelete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_Option_GroupEdit() As String
            Get
                Return ResourceManager.GetString("ApplicationList_Option_GroupEdit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property ApplicationList_Option_WebApplicationCreate() As String
            Get
                Return ResourceManager.GetString("ApplicationList_Option_WebApplicationCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationLocked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationLocked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationPackage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationPackage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationPackageAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationPackageAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationPackageDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationPackageDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationPackageEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationPackageEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationPackageListBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationPackageListBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationPackageLocked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationPackageLocked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationPool() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationPool", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationPoolBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationPoolBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationPoolBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationPoolBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationWindowTitle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationWindowTitle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ApplicationWindowTitleLocked() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ApplicationWindowTitleLocked", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowLeft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowLeft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowRight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowRight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowRightGray() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowRightGray", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowUndo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowUndo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ArrowUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ArrowUp", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Attribute() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Attribute", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributeAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributeAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributeComputer() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributeComputer", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributeDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributeDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributeEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributeEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributeGroupList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributeGroupList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributeList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributeList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AttributeList_FormTitle_AttributeGroups() As String
            Get
                Return ResourceManager.GetString("AttributeList_FormTitle_AttributeGroups", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AttributeList_FormTitle_Attributes() As String
            Get
                Return ResourceManager.GetString("AttributeList_FormTitle_Attributes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AttributeList_Option_AttributeCopyId() As String
            Get
                Return ResourceManager.GetString("AttributeList_Option_AttributeCopyId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AttributeList_Option_AttributeCreate() As String
            Get
                Return ResourceManager.GetString("AttributeList_Option_AttributeCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AttributeList_Option_AttributeDelete() As String
            Get
                Return ResourceManager.GetString("AttributeList_Option_AttributeDelete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AttributeList_Option_AttributeEdit() As String
            Get
                Return ResourceManager.GetString("AttributeList_Option_AttributeEdit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AttributeList_Option_AttributeGroupCopyId() As String
            Get
                Return ResourceManager.GetString("AttributeList_Option_AttributeGroupCopyId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AttributeList_Option_AttributeGroupCreate() As String
            Get
                Return ResourceManager.GetString("AttributeList_Option_AttributeGroupCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AttributeList_Option_AttributeGroupDelete() As String
            Get
                Return ResourceManager.GetString("AttributeList_Option_AttributeGroupDelete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property AttributeList_Option_AttributeGroupEdit() As String
            Get
                Return ResourceManager.GetString("AttributeList_Option_AttributeGroupEdit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributePackage() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributePackage", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributePackageAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributePackageAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributePackageDelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributePackageDelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributePackageEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributePackageEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributePool() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributePool", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributePoolBackground() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributePoolBackground", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributePoolBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributePoolBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AttributeUser() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AttributeUser", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Bin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Bin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Book() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Book", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Box() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Box", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BulletGray() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BulletGray", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BulletGreen() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BulletGreen", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BulletRed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BulletRed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property BulletWhite() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BulletWhite", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Categories() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Categories", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Categories_RootCategoryGroupName() As String
            Get
                Return ResourceManager.GetString("Categories_RootCategoryGroupName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CategoriesSmall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CategoriesSmall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Categorization_IsValidUserInput_MissingCaptionLocalization() As String
            Get
                Return ResourceManager.GetString("Categorization_IsValidUserInput_MissingCaptionLocalization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property Categorization_IsValidUserInput_MissingDescriptionLocalization() As String
            Get
                Return ResourceManager.GetString("Categorization_IsValidUserInput_MissingDescriptionLocalization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Category() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Category", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CategoryAdd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CategoryAdd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CategoryBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CategoryBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_AddCategory_MessageBoxMaxCountReachedBody() As String
            Get
                Return ResourceManager.GetString("CategoryList_AddCategory_MessageBoxMaxCountReachedBody", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_AddCategory_MessageBoxMaxCountReachedCaption() As String
            Get
                Return ResourceManager.GetString("CategoryList_AddCategory_MessageBoxMaxCountReachedCaption", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_DeleteCategoryGroup_MessageBoxDeleteBody() As String
            Get
                Return ResourceManager.GetString("CategoryList_DeleteCategoryGroup_MessageBoxDeleteBody", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_DeleteCategoryGroup_MessageBoxDeleteCaption() As String
            Get
                Return ResourceManager.GetString("CategoryList_DeleteCategoryGroup_MessageBoxDeleteCaption", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_Message_LoadingHierarchy() As String
            Get
                Return ResourceManager.GetString("CategoryList_Message_LoadingHierarchy", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_Option_CategoryCopyId() As String
            Get
                Return ResourceManager.GetString("CategoryList_Option_CategoryCopyId", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_Option_CategoryCreate() As String
            Get
                Return ResourceManager.GetString("CategoryList_Option_CategoryCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_Option_CategoryGroupCreate() As String
            Get
                Return ResourceManager.GetString("CategoryList_Option_CategoryGroupCreate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_Option_CategorySubscriptions() As String
            Get
                Return ResourceManager.GetString("CategoryList_Option_CategorySubscriptions", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_Option_ContentParentGroupDelete() As String
            Get
                Return ResourceManager.GetString("CategoryList_Option_ContentParentGroupDelete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CategoryList_Option_ContentParentGroupEdit() As String
            Get
                Return ResourceManager.GetString("CategoryList_Option_ContentParentGroupEdit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CategorySubscriptions() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CategorySubscriptions", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property CertificateBig() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CertificateBig", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_ApplicationRestrictionMissing() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_ApplicationRestrictionMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_CategoriesMissing() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_CategoriesMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_DirectoryServiceAttributeRestrictionMissing() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_DirectoryServiceAttributeRestrictionMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_DirectoryServiceObjectRestrictionMissing() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_DirectoryServiceObjectRestrictionMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_ExternalRecipientMissing() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_ExternalRecipientMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_MessageMissingDefaultLocalization() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_MessageMissingDefaultLocalization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_MessageMissingLocalization() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_MessageMissingLocalization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_NetworkRestrictionMissing() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_NetworkRestrictionMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_NoApplicationGroupWithApplication() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_NoApplicationGroupWithApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_NoDirectoryServiceAttributeGroupWithAttributes() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_NoDirectoryServiceAttributeGroupWithAttributes", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_NoEmailRecpientGroupWithRecipients() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_NoEmailRecpientGroupWithRecipients", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_NoMicrosoftTeamsGroupWithChannels() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_NoMicrosoftTeamsGroupWithChannels", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_NoNetworkGroupWithNetworkObjects() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_NoNetworkGroupWithNetworkObjects", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_PresentationTypeInvalid() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_PresentationTypeInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_ReasonMissingDefaultLocalization() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_ReasonMissingDefaultLocalization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_ReasonMissingLocalization() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_ReasonMissingLocalization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_RegistrationOptionsMissing() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_RegistrationOptionsMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_ResolveMessageDisplayDurationInvalid() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_ResolveMessageDisplayDurationInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_ResolveMessageMessageMissingDefaultLocalization() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_ResolveMessageMessageMissingDefaultLocalization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_ResolveMessageMessageMissingLocalization() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_ResolveMessageMessageMissingLocalization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_ResolveMessagePresentationTypeInvalid() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_ResolveMessagePresentationTypeInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_StartTimeAfterEndTime() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_StartTimeAfterEndTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_StartTimeAndEndTimeEqual() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_StartTimeAndEndTimeEqual", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_StatusUpdateMessageMissingDefaultLocalization() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_StatusUpdateMessageMissingDefaultLocalization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_StatusUpdateMessageMissingLocalization() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_StatusUpdateMessageMissingLocalization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_StatusUpdatePresentationTypeInvalid() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_StatusUpdatePresentationTypeInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CLI_ErrorText_StatusUpdatesMissing() As String
            Get
                Return ResourceManager.GetString("CLI_ErrorText_StatusUpdatesMissing", resourceCulture)
            End Get
        End Property
        
    End Module
End Namespace
