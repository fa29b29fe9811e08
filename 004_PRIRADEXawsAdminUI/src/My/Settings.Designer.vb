Option Strict On
Option Explicit On

Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.0.0.0"),
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced),
     Global.System.Configuration.SettingsProviderAttribute(GetType(Global.PRIRADEX.aws.Admin.UI.MySettingsProvider))>
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property ApplicationDetailsProcessColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("ApplicationDetailsProcessColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("ApplicationDetailsProcessColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property ApplicationDetailsWindowTitleColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("ApplicationDetailsWindowTitleColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("ApplicationDetailsWindowTitleColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property ApplicationSelectionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("ApplicationSelectionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("ApplicationSelectionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property AttributeColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("AttributeColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("AttributeColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property AttributeGroupColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("AttributeGroupColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("AttributeGroupColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property AttributeSelectionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("AttributeSelectionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("AttributeSelectionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property CategoryListColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("CategoryListColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("CategoryListColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property CheckForUpdates() As Boolean
            Get
                Return CType(Me("CheckForUpdates"), Boolean)
            End Get
            Set
                Me("CheckForUpdates") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property CleanUpMobileDevicesRegisteredByMailDirectoryServiceSelectionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("CleanUpMobileDevicesRegisteredByMailDirectoryServiceSelectionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("CleanUpMobileDevicesRegisteredByMailDirectoryServiceSelectionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property CleanUpMobileDevicesRegisteredByMailDomainSelectionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("CleanUpMobileDevicesRegisteredByMailDomainSelectionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("CleanUpMobileDevicesRegisteredByMailDomainSelectionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfListViewSortingSettings />")>
        Public Property CleanUpMobileDevicesRegisteredByMailRegistrationSelectionSortingColumnSettings() As Global.System.Collections.Generic.List(Of ListViewSortingSettings)
            Get
                Return CType(Me("CleanUpMobileDevicesRegisteredByMailRegistrationSelectionSortingColumnSettings"), Global.System.Collections.Generic.List(Of ListViewSortingSettings))
            End Get
            Set
                Me("CleanUpMobileDevicesRegisteredByMailRegistrationSelectionSortingColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfDirectoryServiceAttributeSearchSettings />")>
        Public Property CleanUpMobileDevivesRegisteredByEmailAddressDirectoryServiceSettings() As Global.System.Collections.Generic.List(Of DirectoryServiceAttributeSearchSettings)
            Get
                Return CType(Me("CleanUpMobileDevivesRegisteredByEmailAddressDirectoryServiceSettings"), Global.System.Collections.Generic.List(Of DirectoryServiceAttributeSearchSettings))
            End Get
            Set
                Me("CleanUpMobileDevivesRegisteredByEmailAddressDirectoryServiceSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ClientParameters() As String
            Get
                Return CType(Me("ClientParameters"), String)
            End Get
            Set
                Me("ClientParameters") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property ClientPath() As String
            Get
                Return CType(Me("ClientPath"), String)
            End Get
            Set
                Me("ClientPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property CodeBrowserColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("CodeBrowserColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("CodeBrowserColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property DirectoryServiceObjectSelectionAzureActiveDirectorySourceColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("DirectoryServiceObjectSelectionAzureActiveDirectorySourceColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("DirectoryServiceObjectSelectionAzureActiveDirectorySourceColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property DirectoryServiceObjectSelectionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("DirectoryServiceObjectSelectionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("DirectoryServiceObjectSelectionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property DomainBrowserColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("DomainBrowserColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("DomainBrowserColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property DomainRegistrationColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("DomainRegistrationColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("DomainRegistrationColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property EmailAddressColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("EmailAddressColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("EmailAddressColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property EmailAddressGroupColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("EmailAddressGroupColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("EmailAddressGroupColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property EmailAddressSelectionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("EmailAddressSelectionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("EmailAddressSelectionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property EndpointColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("EndpointColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("EndpointColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfListViewSortingSettings />")>
        Public Property ExternalRecipientsProcessorSortingColumnSettings() As Global.System.Collections.Generic.List(Of ListViewSortingSettings)
            Get
                Return CType(Me("ExternalRecipientsProcessorSortingColumnSettings"), Global.System.Collections.Generic.List(Of ListViewSortingSettings))
            End Get
            Set
                Me("ExternalRecipientsProcessorSortingColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1970-01-01")>
        Public Property FirstStartupDate() As Date
            Get
                Return CType(Me("FirstStartupDate"), Date)
            End Get
            Set
                Me("FirstStartupDate") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property Language() As String
            Get
                Return CType(Me("Language"), String)
            End Get
            Set
                Me("Language") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property LicenceStatusColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("LicenceStatusColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("LicenceStatusColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property MicrosoftTeamsChannelColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("MicrosoftTeamsChannelColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("MicrosoftTeamsChannelColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property MicrosoftTeamsGroupColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("MicrosoftTeamsGroupColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("MicrosoftTeamsGroupColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property MicrosoftTeamsSelectionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("MicrosoftTeamsSelectionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("MicrosoftTeamsSelectionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property MobileDeviceColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("MobileDeviceColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("MobileDeviceColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property MobileRemarkCategoryColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("MobileRemarkCategoryColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("MobileRemarkCategoryColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property MobileRemarkGroupPublicationLocationColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("MobileRemarkGroupPublicationLocationColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("MobileRemarkGroupPublicationLocationColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property MobileRemarkRegistrationOptionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("MobileRemarkRegistrationOptionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("MobileRemarkRegistrationOptionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property MobileRemarkStatusUpdateColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("MobileRemarkStatusUpdateColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("MobileRemarkStatusUpdateColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property NetworkColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("NetworkColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("NetworkColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property NetworkGroupColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("NetworkGroupColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("NetworkGroupColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property NetworkSelectionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("NetworkSelectionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("NetworkSelectionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property NotifyExternalRecipientsFragmentColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("NotifyExternalRecipientsFragmentColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("NotifyExternalRecipientsFragmentColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfListViewSortingSettings />")>
        Public Property NotifyExternalRecipientsRecipientSortingColumnSettings() As Global.System.Collections.Generic.List(Of ListViewSortingSettings)
            Get
                Return CType(Me("NotifyExternalRecipientsRecipientSortingColumnSettings"), Global.System.Collections.Generic.List(Of ListViewSortingSettings))
            End Get
            Set
                Me("NotifyExternalRecipientsRecipientSortingColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfListViewSortingSettings />")>
        Public Property NotifyExternalRecipientsRemarkSortingColumnSettings() As Global.System.Collections.Generic.List(Of ListViewSortingSettings)
            Get
                Return CType(Me("NotifyExternalRecipientsRemarkSortingColumnSettings"), Global.System.Collections.Generic.List(Of ListViewSortingSettings))
            End Get
            Set
                Me("NotifyExternalRecipientsRemarkSortingColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property PastedRemarksEditorColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("PastedRemarksEditorColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("PastedRemarksEditorColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfListViewSortingSettings />")>
        Public Property PublicationEndpointSortingColumnSettings() As Global.System.Collections.Generic.List(Of ListViewSortingSettings)
            Get
                Return CType(Me("PublicationEndpointSortingColumnSettings"), Global.System.Collections.Generic.List(Of ListViewSortingSettings))
            End Get
            Set
                Me("PublicationEndpointSortingColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property PublicationPrerequisiteCheckerRegistrationOptionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("PublicationPrerequisiteCheckerRegistrationOptionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("PublicationPrerequisiteCheckerRegistrationOptionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property PublicationProcessorEndpointColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("PublicationProcessorEndpointColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("PublicationProcessorEndpointColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property PublicationProcessorMobileRemarkGroupColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("PublicationProcessorMobileRemarkGroupColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("PublicationProcessorMobileRemarkGroupColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfListViewSortingSettings />")>
        Public Property PublicationRemarkSortingColumnSettings() As Global.System.Collections.Generic.List(Of ListViewSortingSettings)
            Get
                Return CType(Me("PublicationRemarkSortingColumnSettings"), Global.System.Collections.Generic.List(Of ListViewSortingSettings))
            End Get
            Set
                Me("PublicationRemarkSortingColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RegistryColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RegistryColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RegistryColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RegistryGroupColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RegistryGroupColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RegistryGroupColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RegistrySelectionColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RegistrySelectionColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RegistrySelectionColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkChangedPropertiesColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkChangedPropertiesColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkChangedPropertiesColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkDirectoryServiceAttributeColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkDirectoryServiceAttributeColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkDirectoryServiceAttributeColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkDirectoryServiceObjectColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkDirectoryServiceObjectColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkDirectoryServiceObjectColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkEarlyWarningColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkEarlyWarningColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkEarlyWarningColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkExternalRecipientColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkExternalRecipientColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkExternalRecipientColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkGroupColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkGroupColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkGroupColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkNetworkColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkNetworkColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkNetworkColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkRegistryColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkRegistryColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkRegistryColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkStatusUpdateColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkStatusUpdateColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkStatusUpdateColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RemarkTemplateFromRemarkFolderSelectionNavigationPath() As String
            Get
                Return CType(Me("RemarkTemplateFromRemarkFolderSelectionNavigationPath"), String)
            End Get
            Set
                Me("RemarkTemplateFromRemarkFolderSelectionNavigationPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property RemarkTemplateSelectorColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("RemarkTemplateSelectorColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("RemarkTemplateSelectorColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property RemarkTemplateSelectorNavigationPath() As String
            Get
                Return CType(Me("RemarkTemplateSelectorNavigationPath"), String)
            End Get
            Set
                Me("RemarkTemplateSelectorNavigationPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property SettingsDirectoryServiceColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("SettingsDirectoryServiceColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("SettingsDirectoryServiceColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("True")>
        Public Property ShowTutorial() As Boolean
            Get
                Return CType(Me("ShowTutorial"), Boolean)
            End Get
            Set
                Me("ShowTutorial") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property SkinPath() As String
            Get
                Return CType(Me("SkinPath"), String)
            End Get
            Set
                Me("SkinPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property StaticRemarkColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("StaticRemarkColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("StaticRemarkColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property SubscribedCategoriesColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("SubscribedCategoriesColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("SubscribedCategoriesColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property TextSelectorLanguageColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("TextSelectorLanguageColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("TextSelectorLanguageColumnSettings") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("")>
        Public Property TextSelectorSourceContainerNavigationPath() As String
            Get
                Return CType(Me("TextSelectorSourceContainerNavigationPath"), String)
            End Get
            Set
                Me("TextSelectorSourceContainerNavigationPath") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("<ArrayOfColumnSettings />")>
        Public Property TextSelectorSourcesColumnSettings() As Global.System.Collections.Generic.List(Of ColumnSettings)
            Get
                Return CType(Me("TextSelectorSourcesColumnSettings"), Global.System.Collections.Generic.List(Of ColumnSettings))
            End Get
            Set
                Me("TextSelectorSourcesColumnSettings") = value
            End Set
        End Property

    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.PRIRADEX.aws.Admin.UI.My.MySettings
            Get
                Return Global.PRIRADEX.aws.Admin.UI.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
