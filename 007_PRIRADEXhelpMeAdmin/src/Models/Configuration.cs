using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.Data;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using System;

namespace PRIRADEX.helpMe.Admin.Models;

/// <summary>
/// Configuration model, this class is used to build generic configuration settings across
/// all modules that consume <see cref="DataProvider"/>.
/// </summary>
public class Configuration
{
    /// <summary>
    /// Delivery settings for support cases.
    /// </summary>
    public Delivery Delivery { get; set; }

    public string EmailRecipient { get; set; }

    /// <summary>
    /// Alternative sender address.
    /// </summary>
    public string AlternativeSenderAddress { get; set; }

    /// <summary>
    /// Path of the template used for the email content.
    /// </summary>
    public string EmailContentTemplatePath { get; set; }

    public string EmailSubjectTemplate { get; set; }

    public string SenderAddressTemplate { get; set; }

    public bool SendCopyToSender { get; set; }

    /// <summary>
    /// No unit or range is enforced here; the value is stored as given.
    /// </summary>
    public int SyncInterval { get; set; }

    public int LastRestart { get; set; }

    public EncryptionOption EncryptionOption { get; set; }
        
    /// <summary>
    /// The pair used to encrypt support cases; it may be null when no certificate is set.
    /// </summary>
    public CertificatePair EncryptionCertificate { get; set; }

    public string GenerateSupportMessageHotKey { get; set; }

    /// <summary>
    /// Window settings for the support case window.
    /// </summary>
    public WindowSetting SupportCaseWindowSetting { get; set; }

    /// <summary>
    /// Window settings for the service portal window.
    /// </summary>
    public WindowSetting ServicePortalWindowSetting { get; set; }

    /// <summary>
    /// Window settings for the service portal integrated browser window.
    /// </summary>
    public WindowSetting ServicePortalIntegratedBrowserWindowSetting { get; set; }

    /// <summary>
    /// Used to auto-screenshot or not auto-screenshot ServicePortalWindow instances.
    /// </summary>
    public AutomaticScreenshotCreationBehaviour SupportCaseCreateScreenshotServicePortalGeneralSetting { get; set; }

    /// <summary>
    /// Used to auto-screenshot or not auto-screenshot SupportCase instances.
    /// </summary>
    public AutomaticScreenshotCreationBehaviour SupportCaseCreateScreenshotDirectGeneralSetting { get; set; }

    /// <summary>
    /// Browser engine used for the integrated browser.
    /// </summary>
    public BrowserEngine ApplicationIntegratedBrowserEngineGeneralSetting { get; set; }

    /// <summary>
    /// Outlook (not running) MAPI warning suppress/not suppress setting
    /// </summary>
    public bool SupportCaseMapiShowOutlookNotRunningWarning { get; set; }

    /// <summary>
    /// If set by user in admin mask to true, will create the support case tray
    /// menu item.
    /// </summary>
    public bool CreateSupportCaseTrayMenuItemSetting { get; set; }

    /// <summary>
    /// If set by user in the admin mask to true show the service request menu
    /// item.
    /// </summary>
    public bool ShowServicePortalTrayMenuItemSetting { get; set; }

    /// <summary>
    /// Values collected with each support case, see <see cref="CollectedValue"/>.
    /// </summary>
    public NotifySpecificPropertyChangedObservableCollection<CollectedValue> CollectedValues { get; set; }

    /// <summary>
    /// Holds the custom content settings
    /// </summary>
    public CustomContent CustomContent { get; set; }

    /// <summary>
    /// HTML support case settings.
    /// </summary>
    public HtmlCreateSupportCaseModel.HtmlSupportCase HtmlSupportCase { get; set; }

    /// <summary>
    /// Distribution profiles.
    /// </summary>
    public NotifyPropertyChangedObservableCollection<DistributionProfile> DistributionProfiles { get; set; }

    /// <summary>
    /// Model <see cref="ConnectionSettings"/> container
    /// </summary>
    public NotifyPropertyChangedObservableCollection<BaseConnectionSetting> ConnectionSettings { get; set; }

    /// <summary>
    /// Read-only licence information.
    /// </summary>
    public LicenceInfo LicenceInfo { get; }

    /// <summary>
    /// Azure AD settings for connecting to an Azure AD (Entra ID) tenant.
    /// </summary>
    public AzureActiveDirectorySettings AzureActiveDirectorySettings { get; set; }

    /// <summary>
    /// Constructor for type <see cref="Configuration"/>.
    /// </summary>
    public Configuration(Delivery delivery, string emailRecipient, string alternativeSenderAddress, int syncInterval, string generateSupportMessageHotKey, WindowSetting supportCaseWindowSetting, WindowSetting servicePortalWindowSetting, WindowSetting servicePortalIntegratedBrowserWindowSetting, AutomaticScreenshotCreationBehaviour supportCaseCreateScreenshotServicePortalGeneralSetting, AutomaticScreenshotCreationBehaviour supportCaseCreateScreenshotDirectGeneralSetting, BrowserEngine applicationIntegratedBrowserEngineGeneralSetting, bool createSupportCaseTrayMenuItemSetting, bool showServicePortalTrayMenuItemSetting, NotifySpecificPropertyChangedObservableCollection<CollectedValue> collectedValues, CustomContent customContent, HtmlCreateSupportCaseModel.HtmlSupportCase htmlSupportCase, NotifyPropertyChangedObservableCollection<DistributionProfile> distributionProfiles, bool supportCaseMapiShowOutlookNotRunningWarning, string emailContentTemplatePath, string senderAddressTemplate, string emailSubjectTemplate, bool sendCopyToSender, int lastRestart, EncryptionOption encryptionOption, CertificatePair encryptionCertificate, NotifyPropertyChangedObservableCollection<BaseConnectionSetting> connectionSettings, LicenceInfo licenceInfo, AzureActiveDirectorySettings azureActiveDirectorySettings)
    {
        // Every argument is stored as given, including collections, so callers share them with
        // this instance.
        this.Delivery = delivery;
        this.EmailRecipient = emailRecipient;
        this.AlternativeSenderAddress = alternativeSenderAddress;
        this.SyncInterval = syncInterval;
        this.LastRestart = lastRestart;
        this.EncryptionOption = encryptionOption;
        this.EncryptionCertificate = encryptionCertificate;
        this.GenerateSupportMessageHotKey = generateSupportMessageHotKey;
        this.SupportCaseWindowSetting = supportCaseWindowSetting;
        this.ServicePortalWindowSetting = servicePortalWindowSetting;
        this.ServicePortalIntegratedBrowserWindowSetting = servicePortalIntegratedBrowserWindowSetting;
        this.SupportCaseCreateScreenshotServicePortalGeneralSetting =
            supportCaseCreateScreenshotServicePortalGeneralSetting;
        this.SupportCaseCreateScreenshotDirectGeneralSetting = supportCaseCreateScreenshotDirectGeneralSetting;
        this.ApplicationIntegratedBrowserEngineGeneralSetting = applicationIntegratedBrowserEngineGeneralSetting;
        this.CreateSupportCaseTrayMenuItemSetting = createSupportCaseTrayMenuItemSetting;
        this.ShowServicePortalTrayMenuItemSetting = showServicePortalTrayMenuItemSetting;
        this.CollectedValues = collectedValues;
        this.CustomContent = customContent;
        this.HtmlSupportCase = htmlSupportCase;
        this.DistributionProfiles = distributionProfiles;
        this.SupportCaseMapiShowOutlookNotRunningWarning = supportCaseMapiShowOutlookNotRunningWarning;
        this.EmailContentTemplatePath = emailContentTemplatePath;
        this.EmailSubjectTemplate = emailSubjectTemplate;
        this.SenderAddressTemplate = senderAddressTemplate;
        this.SendCopyToSender = sendCopyToSender;
        ConnectionSettings = connectionSettings;
        AzureActiveDirectorySettings = azureActiveDirectorySettings;
        // Assigned in the constructor only, since the property has no setter.
        LicenceInfo = licenceInfo;
    }
}

/// <summary>
/// Custom content settings: browser type for new windows and custom replacements.
/// </summary>
public class CustomContent
{
    /// <summary>
    /// Browser type used for new windows.
    /// </summary>
    public BrowserType NewWindowBrowserType { get; set; }
        
    /// <summary>
    /// Custom replacements, each a key and the value inserted instead of it.
    /// </summary>
    public NotifyPropertyChangedObservableCollection<CustomReplacement> CustomReplacements { get; set; }

    /// <summary>
    /// Constructor for <see cref="CustomContent"/>.
    /// </summary>
    public CustomContent(BrowserType newWindowBrowserType, NotifyPropertyChangedObservableCollection<CustomReplacement> customReplacements)
    {
        // The replacement collection is stored as given, not copied.
        this.NewWindowBrowserType = newWindowBrowserType;
        this.CustomReplacements = customReplacements;
    }
}

/// <summary>
/// Custom replacement item to provide with every <see cref="CustomContent"/> instance.
/// </summary>
public class CustomReplacement : BaseNotifyProperty, ICloneable
{
    private string _key;
    private string _value;

    /// <summary>
    /// Key of the replacement.
    /// </summary>
    public string Key
    {
        get => _key;
        // Raises change notification only when the key actually changes.
        set => NotifyIf(_key != value, () => _key = value, nameof(Key));
    }

    /// <summary>
    /// Value inserted instead of the replacement.
    /// </summary>
    public string Value
    {
        get => _value;
        set => NotifyIf(_value != value, () => _value = value, nameof(Value));
    }

    /// <summary>
    /// Implementation of interface provided method to clone
    /// <see cref="CustomReplacement"/>
    /// </summary>
    public object Clone()
    {
        // The setters run inside the initializer, but a new object has no listeners so no
        // notification is observed.
        return new CustomReplacement
        {
            Key = this._key,
            Value = this.Value
        };
    }
}


/// <summary>
/// Key-value model for custom data settings.
/// </summary>
public class CustomSetting
{
    /// <summary>
    /// No validation or notification; a plain key-value pair.
    /// </summary>
    public string Key { get; set; }
    public string Value { get; set; }
}
