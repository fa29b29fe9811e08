/*
 * Reads a configuration XML file into a Configuration object, first bringing older file versions
 * up to the latest one by running gzip-compressed XSLT stylesheets embedded in the assembly. The
 * intended sequence is LoadData, then optionally VerifyConfiguration, then LoadConfiguration or
 * LoadOldConfiguration, because the version properties and both loaders work on the raw text that
 * LoadData stores. Parsing goes through the document section by section. Missing nodes fall back
 * to defaults, and most bad values add a NodeErrorInfo to WrongNodes rather than throwing. Static
 * sets on view-model classes are filled here and read by later getters, so the order in which
 * sections are parsed matters.
 */
namespace PRIRADEX.helpMe.Admin.SourceFiles
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.IO.Compression;
    using System.Linq;
    using System.Reflection;
    using System.Text;
    using System.Text.RegularExpressions;
    using System.Xml;
    using System.Xml.Linq;
    using System.Xml.Xsl;

    using PRIRADEX.helpMe.Admin.Data;
    using PRIRADEX.helpMe.Admin.Extensions;
    using PRIRADEX.helpMe.Admin.Models;
    using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
    using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell;
    using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Jira;
    using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.ServiceNow;
    using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.SMTP;
    using PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel;
    using PRIRADEX.helpMe.Admin.Properties;
    using PRIRADEX.helpMe.Admin.Security;
    using PRIRADEX.helpMe.Admin.Types;
    using PRIRADEX.helpMe.Admin.ViewModels;

    using Newtonsoft.Json.Linq;

    /// <summary>
    ///     The configuration file handler.
    /// </summary>
    public class LoadFromXml
    {
        #region Constants

        /// <summary>
        ///     The old value for the <see cref="DeliveryTypes.ServiceNow" /> delivery type.
        /// </summary>
        private const string Rest = "rest";

        #endregion

        #region Fields

        /// <summary>
        /// The path of the configuration file.
        /// </summary>
        private readonly string _configurationFilePath;

        /// <summary>
        /// The content of the configuration file.
        /// </summary>
        private string _configurationData;

        /// <summary>
        /// Is the configuration file up to date.
        /// </summary>
        private bool _isUpdated;

        /// <summary>
        /// The configuration <see cref="System.Version"/>.
        /// </summary>
        private Version _version;

        /// <summary>
        /// Does the loaded configuration file contain data with an old configuration structure.
        /// </summary>
        private bool? _isOldConfiguration;

        /// <summary>
        /// Does the configuration file of the version need to be updated.
        /// </summary>
        private bool? _requiresUpdate;

        #endregion

        #region Public Properties

        /// <summary>
        /// The <see cref="System.Version"/> of the loaded configuration xml file.
        /// </summary>
        public Version Version => this._version ?? (this._version = this.GetConfigurationFileVersion());

        /// <summary>
        /// Does the loaded configuration file contain data with an old configuration structure.
        /// </summary>
        public bool IsOldConfiguration
        {
            // Computed on first read and cached for the life of the instance, so later calls to
            // LoadData do not change it. Reading it triggers Version, which parses
            // _configurationData, so LoadData must already have run. For example, if the file said
            // 1.5 and FirstAdminVersion were 2.0, the comparison would be LessThan and this would
            // return true; an equal or newer version returns false.
            get
            {
                if (this._isOldConfiguration == null)
                {
                    var comparisonResult = this.Version.CompareWith(XmlFileVersionHistory.FirstAdminVersion);
                    this._isOldConfiguration = comparisonResult == VersionComparison.LessThan;
                }

                return this._isOldConfiguration.Value;
            }
        }

        /// <summary>
        /// Does the configuration file version need to be updated.
        /// </summary>
        public bool RequiresUpdate
        {
            get
            {
                // Cached the same way as IsOldConfiguration. It is true only when the raw-text
                // version is strictly below the latest version that XmlFileVersionHistory knows
                // about, which is the same test UpdateIfRequired uses to decide whether to run
                // stylesheets.
                if (this._requiresUpdate == null)
                {
                    VersionComparison comparisonResult = this.Version.CompareWith(XmlFileVersionHistory.Instance.LatestVersion);
                    this._requiresUpdate = comparisonResult == VersionComparison.LessThan;
                }

                return this._requiresUpdate.Value;
            }
        }

        /// <summary>
        /// Is the configuration file up to date.
        /// </summary>
        public bool IsUpdated
        {
            // Set to true by LoadOldConfiguration, and by UpdateIfRequired when at least the
            // update path is taken. It is never reset to false inside this class, so a caller can
            // read it after loading to learn whether the file content was changed in memory.
            get => this._isUpdated;
            set => this._isUpdated = value;
        }

        /// <summary>
        /// The nodes, that cannot be loaded.
        /// </summary>
        public List<NodeErrorInfo> WrongNodes { get; private set; } = new List<NodeErrorInfo>();

        #endregion

        #region Constructors and Destructors

        /// <summary>
        ///     Initializes a new instance of the <see cref="LoadFromXml" /> class.
        /// </summary>
        /// <param name="configurationFilePath">
        ///     The path to the configuration file.
        /// </param>
        public LoadFromXml(string configurationFilePath)
        {
            // Only stores the path; the file is not touched until LoadData runs.
            this._configurationFilePath = configurationFilePath;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Loads the configuration from the <see cref="_configurationData" />, updating it first if it has an old version.
        /// </summary>
        /// <returns>
        ///     The loaded <see cref="Configuration" />.
        /// </returns>
        internal Configuration LoadConfiguration()
        {
            // Whitespace is preserved so text content, such as the JSON in formularFields or
            // template text, reaches the getters as written rather than normalised.
            var xmlDoc = XDocument.Parse(this._configurationData, LoadOptions.PreserveWhitespace);
            var wasEncrypted = xmlDoc.DecryptXmlIfNecessary();
            xmlDoc = this.UpdateIfRequired(xmlDoc);
            // The getters use XPath over the DOM API, so the LINQ document is copied into an
            // XmlDocument through a reader; the reader is disposed once the copy is loaded.
            var xmlDocument = new XmlDocument();

            using (var xmlReader = xmlDoc.CreateReader())
            {
                xmlDocument.Load(xmlReader);
            }

            return this.ParseXmlDocumentToConfiguration(xmlDocument, wasEncrypted);
        }

        /// <summary>
        /// Loads a file with the pre-form structure. There is no decryption step and no stylesheet
        /// update. The result is marked as updated because the old input fields and categories are
        /// rebuilt as form items. The order of the form items is: converted input fields, then the
        /// category dropdown, then subject, then description.
        /// </summary>
        internal Configuration LoadOldConfiguration()
        {
            this._isUpdated = true;
            var xmlDoc = XDocument.Parse(this._configurationData, LoadOptions.PreserveWhitespace);
            var xmlDocument = new XmlDocument();

            using (var xmlReader = xmlDoc.CreateReader())
            {
                xmlDocument.Load(xmlReader);
            }

            // Reset here and again inside ParseXmlDocumentToConfiguration. Errors added by the
            // conversion steps below are appended after the parse errors.
            this.WrongNodes = new List<NodeErrorInfo>();
            var config = this.ParseXmlDocumentToConfiguration(xmlDocument, false);
            // This is the configuration's own collection, so every Add below changes config
            // directly.
            var htmlItems = config.HtmlSupportCase.HtmlItems;
            
            // If the file already has formularFields items, it is treated as already converted and
            // returned without adding legacy fields a second time.
            if (htmlItems.Any())
            {
                return config;
            }

            this.ConvertInputFieldsToNewConfiguration(xmlDocument, config);
            // Returns null when there is no categories element or it has no children, and in that
            // case no category dropdown is added.
            CategoryCollection categoryCollection = GetCategoriesFromXml(xmlDocument);
            if (categoryCollection != null)
            {
                ConvertCategoriesToNewConfiguration(categoryCollection, config);
            }

            // Both controls are mandatory (NotEmpty) unless a matching controlSettings/control
            // element marks them isOptional="true". The ids "subject" and "description" are the
            // keys looked up there.
            htmlItems.Add(new HtmlTextbox("subject", "{%String.Issue.IssueSubject%}", null, this.GetIsMandatoryForControlSetting(xmlDocument, "subject")));
            htmlItems.Add(new HtmlTextarea("description", "{%String.Issue.IssueDescription%}", null, this.GetIsMandatoryForControlSetting(xmlDocument, "description"), 6, false));
            return config;
        }

        /// <summary>
        /// Updates the <see cref="XDocument"/>, if it has an old structure.
        /// </summary>
        /// <param name="xmlDoc">
        /// The xml-document as <see cref="XDocument"/>.
        /// </param>
        /// <returns>
        /// The updated version as <see cref="XDocument"/>.
        /// </returns>
        private XDocument UpdateIfRequired(XDocument xmlDoc)
        {
            // Version comes from the raw-text regex, not from the parsed document. Files at or
            // above the latest version are returned as they are.
            if (this.Version.CompareWith(XmlFileVersionHistory.Instance.LatestVersion) != VersionComparison.LessThan)
            {
                return xmlDoc;
            }

            this._isUpdated = true;
            // The version is read again from the parsed document's root attribute. new Version
            // throws if the attribute is missing, because it receives null, or if it is not in
            // major.minor form.
            var xmlVersionString = GetCurrentDataSourceVersion(xmlDoc);
            var xmlVersion = new Version(xmlVersionString);

            if (xmlVersion.CompareWith(XmlFileVersionHistory.Instance.LatestVersion) == VersionComparison.LessThan)
            {
                // Walks the version history one step at a time, and each step's output becomes the
                // next step's input. For example, if the file were 1.0 and the history held 1.1
                // and 1.2, the v1.1 stylesheet would run, then v1.2, until NextVersion returns
                // null.
                for (var intermediateVersion = XmlFileVersionHistory.Instance.NextVersion(xmlVersion); intermediateVersion != null; intermediateVersion = XmlFileVersionHistory.Instance.NextVersion(intermediateVersion))
                {
                    var newXDocument = new XDocument();

                    using (var xmlWriter = newXDocument.CreateWriter())
                    {
                        var xslt = new XslCompiledTransform();
                        var assembly = Assembly.GetExecutingAssembly();
                        // Only Major and Minor form the resource name. A step to 3.4.1 loads
                        // "...v3.4.xslt.gz", so steps that differ only in build or revision share
                        // one stylesheet.
                        var xsltName = $"PRIRADEX.helpMe.Admin.Data.Versions.v{intermediateVersion.Major}.{intermediateVersion.Minor}.xslt.gz";
                        // When no resource has that name this returns null. GZipStream then
                        // throws, and the catch below rewraps that as the stylesheet-not-found
                        // message with the resource name.
                        var input = assembly.GetManifestResourceStream(xsltName);
                        try
                        {
                            using (var gzStream = new GZipStream(input, CompressionMode.Decompress))
                            {
                                xslt.Load(XmlReader.Create(gzStream));
                            }
                        }
                        catch (Exception ex)
                        {
                            throw new Exception(string.Format(Resources.ErrorMessageStylesheetNotFound, xsltName), ex);
                        }

                        try
                        {
                            // Reads the current xmlDoc and writes into newXDocument. The writer is
                            // closed at the end of the using block, and that must happen before
                            // newXDocument is used as the next input.
                            xslt.Transform(xmlDoc.CreateReader(), xmlWriter);
                        }
                        catch (Exception ex)
                        {
                            throw new Exception(string.Format(Resources.ErrorMessageTransformationFailed , xsltName), ex);
                        }
                    }

                    // Replacing the reference chains the steps. The document passed in by the
                    // caller is not modified.
                    xmlDoc = newXDocument;
                }
            }

            return xmlDoc;
        }

        /// <summary>
        /// Only looks at a root element named "configuration". It returns null when the element or
        /// its version attribute is missing.
        /// </summary>
        private static string GetCurrentDataSourceVersion(XDocument xmlDoc)
        {
            return xmlDoc.Elements("configuration")
                         .Attributes("version")
                         .FirstOrDefault()?.Value;
        }

        /// <summary>
        /// The getter order matters. Connection settings are parsed first because they refill
        /// ConnectionSettingsViewModel.UsedNames, which the delivery getters check. Distribution
        /// profiles come before the form fields because ParseComboboxItems checks the profile ids
        /// that GetDistributionProfiles publishes. Every getter appends to the fresh WrongNodes
        /// list created here.
        /// </summary>
        private Configuration ParseXmlDocumentToConfiguration(XmlDocument xmlDoc, bool wasObfuscated)
        {
            ViewModel.ResetUsedIds();
            // Replaced on every parse, so errors from an earlier load of the same instance are
            // dropped.
            this.WrongNodes = new List<NodeErrorInfo>();

            var connectionSettingsFromXml = this.GetConnectionSettingsFromXml(xmlDoc);
            // GetCustomContentFromXml returns null only after catching an exception. In that case
            // this fallback supplies the default browser type and no replacements.
            var customContent = this.GetCustomContentFromXml(xmlDoc) ??
                                new CustomContent(
                                    BrowserType.Default,
                                    new NotifyPropertyChangedObservableCollection<CustomReplacement>());
            // Each general setting is looked up by its key attribute. The enum given to ToEnum is
            // passed as the per-key fallback, so the Direct and ServicePortal screenshot settings
            // are given different fallbacks.
            var screenshotCreationSettingDirect = this.GetGeneralSettingFromXml(xmlDoc, @"SupportCase.CreateScreenshot.Direct").ToEnum(AutomaticScreenshotCreationBehaviour.Yes);
            var screenshotCreationSettingServicePortal = this.GetGeneralSettingFromXml(xmlDoc, @"SupportCase.CreateScreenshot.ServicePortal").ToEnum(AutomaticScreenshotCreationBehaviour.Ask);
            var browserEngine = this.GetGeneralSettingFromXml(xmlDoc, "Application.IntegratedBrowser.Engine").ToEnum(BrowserEngine.IE11);
            // A missing setting gives true. A present but unparsable value is reported and gives
            // false; see GetGeneralSettingAsBoolFromXml.
            var showOutlookNotRunningWarning = this.GetGeneralSettingAsBoolFromXml(xmlDoc, "SupportCase.MAPI.ShowOutlookNotRunningWarning", true);
            // A missing tray item element means the item is not shown (false), and no error is
            // recorded.
            var showTrayMenuItemShowServicePortal = this.GetTrayMenuItemSettingFromXml(xmlDoc, "ShowServicePortal");
            var showTrayMenuItemCreateSupportCase = this.GetTrayMenuItemSettingFromXml(xmlDoc, "CreateSupportCase");
            // These four are optional. A missing element gives null and no error.
            var alternativeSenderAddress = GetInnerTextFromNode(xmlDoc, "alternativeSenderAddress");
            var emailContentTemplatePath = GetInnerTextFromNode(xmlDoc, "emailContentTemplatePath");
            var emailSubjectTemplate = GetInnerTextFromNode(xmlDoc, "emailSubjectTemplate");
            var senderAddressTemplate = GetInnerTextFromNode(xmlDoc, "senderAddressTemplate");
            // emailRecipient and syncInterval are treated as mandatory. A missing element is
            // reported in WrongNodes, and null or 0 is used instead.
            var emailRecipient = this.GetEmailRecipientFromXml(xmlDoc);
            var syncInterval = this.GetSyncIntervalFromXml(xmlDoc);
            var collectedValues = this.GetCollectedValuesFromXml(xmlDoc);
            var delivery = this.GetDeliveryFromXml(xmlDoc);
            var hotKeyGenerateEmail = this.GetHotKeyFromXml(xmlDoc, "generateSupportMessage");
            var supportCaseWindow = this.GetWindowSettingFromXml(xmlDoc, "SupportCase", DefaultValues.WINDOW_SETTING_HEIGHT_SUPPORT_CASE, DefaultValues.WINDOW_SETTING_WIDTH_SUPPORT_CASE);
            var servicePortalWindow = this.GetWindowSettingFromXml(xmlDoc, "ServicePortal", DefaultValues.WINDOW_SETTING_HEIGHT_SERVICE_PORTAL, DefaultValues.WINDOW_SETTING_WIDTH_SERVICE_PORTAL);
            var integratedBrowserWindow = this.GetWindowSettingFromXml(xmlDoc, "ServicePortalIntegratedBrowser", DefaultValues.WINDOW_SETTING_HEIGHT_SERVICE_PORTAL_INTEGRATED, DefaultValues.WINDOW_SETTING_WIDTH_SERVICE_PORTAL_INTEGRATED);
            var distributionProfiles = this.GetDistributionProfiles(xmlDoc);
            var htmlSupportCase = this.GetHtmlSupportCaseFromXml(xmlDoc);
            var lastRestart = this.GetLastRestartFromXml(xmlDoc);
            var licenceInfo = this.GetLicenceInfoFromXml(xmlDoc);

            return new Configuration(
                delivery,
                emailRecipient,
                alternativeSenderAddress,
                syncInterval,
                hotKeyGenerateEmail,
                supportCaseWindow,
                servicePortalWindow,
                integratedBrowserWindow,
                screenshotCreationSettingServicePortal,
                screenshotCreationSettingDirect,
                browserEngine,
                showTrayMenuItemCreateSupportCase,
                showTrayMenuItemShowServicePortal,
                collectedValues,
                customContent,
                htmlSupportCase,
                distributionProfiles,
                showOutlookNotRunningWarning,
                emailContentTemplatePath,
                senderAddressTemplate,
                emailSubjectTemplate,
                lastRestart,
                wasObfuscated,
                connectionSettingsFromXml,
                licenceInfo);
        }

        /// <summary>
        /// Converts each legacy applicationSettings/inputField into a textbox whose id and caption
        /// are both the displayName. NotEmpty is added unless isOptional parses to true.
        /// </summary>
        private void ConvertInputFieldsToNewConfiguration(XmlDocument xmlDoc, Configuration config)
        {
            var applicationSetting = xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var inputFields = applicationSetting.SelectNodes("inputField");
            foreach (var node in inputFields.Cast<XmlNode>())
            {
                var attributes = node.Attributes;
                var displayName = attributes?["displayName"]?.Value;
                if (string.IsNullOrWhiteSpace(displayName))
                {
                    this.WrongNodes.Add(new NodeErrorInfo
                    {
                        Path = node.FindXPath(true),
                        ErrorMessage = "LoadErrorMissingInputFieldDisplayName"
                    });

                    // Stops at the first field that has no display name. Fields already added stay
                    // in the form, and the remaining inputField elements are not converted.
                    return;
                }

                var isOptional = false;
                var isOptionalString = attributes["isOptional"]?.Value;
                if (!string.IsNullOrWhiteSpace(isOptionalString))
                {
                    // An unparsable value makes TryParse set isOptional to false, so the field
                    // stays mandatory.
                    bool.TryParse(isOptionalString, out isOptional);
                }
                
                var validators = new HashSet<Validator>();
                if (!isOptional)
                {
                    validators.Add(Validator.NotEmpty);
                }

                config.HtmlSupportCase.HtmlItems.Add(new HtmlTextbox(displayName, displayName, null, validators));
            }
        }

        /// <summary>
        /// Starts from a mandatory set and clears it only when a control with the given id exists
        /// and its isOptional attribute parses to true. For example, &lt;control id="subject"
        /// isOptional="True"/&gt; gives an empty set, while a missing controlSettings element, a
        /// missing control, or isOptional="maybe" each keep NotEmpty.
        /// </summary>
        private HashSet<Validator> GetIsMandatoryForControlSetting(XmlDocument xmlDoc, string id)
        {
            var result = new HashSet<Validator> { Validator.NotEmpty };
            var node = xmlDoc.SelectSingleNode("configuration/applicationSettings/controlSettings");
            if (node == null)
            {
                return result;
            }

            // The id is placed inside a single-quoted XPath literal; the callers shown pass fixed
            // ids.
            var control = node.SelectSingleNode($"control[@id='{id}']");
            if (control == null)
            {
                return result;
            }

            if (bool.TryParse(control.Attributes?["isOptional"]?.Value, out var isOptional) && isOptional)
            {
                result.Clear();
            }

            return result;
        }

        /// <summary>
        /// Maps the legacy value "rest", in any letter case, to DeliveryTypes.ServiceNow. Any other
        /// value goes through ToEnum with None as the fallback. "REST" therefore gives ServiceNow,
        /// and the result is used both for old connection names and for legacy deliveryType text.
        /// </summary>
        private static DeliveryTypes ParseToDeliveryType(string setting)
        {
            return string.Equals(setting, Rest, StringComparison.OrdinalIgnoreCase) ? DeliveryTypes.ServiceNow : setting.ToEnum(DeliveryTypes.None);
        }

        /// <summary>
        /// nodePath is relative to configuration/applicationSettings. Null is returned, and nothing
        /// is reported, when either the settings node or the target is missing. Any descendant text
        /// is concatenated by InnerText.
        /// </summary>
        public static string GetInnerTextFromNode(XmlDocument xmlDoc, string nodePath)
        {
            var applicationSettingsNode = xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var node = applicationSettingsNode?.SelectSingleNode(nodePath);
            return node?.InnerText;
        }

        /// <summary>
        /// Returns an empty collection for a missing or childless node. Children with no attributes
        /// are skipped, which covers text and comment nodes and also recipient elements without a
        /// sendType attribute. The element's text is the address.
        /// </summary>
        private static NotifyPropertyChangedObservableCollection<EmailRecipient> ParseEmailRecipients(XmlNode emailRecipientsNode)
        {
            var emailRecipients = new NotifyPropertyChangedObservableCollection<EmailRecipient>();
            if (emailRecipientsNode == null || !emailRecipientsNode.HasChildNodes)
            {
                return emailRecipients;
            }

            foreach (XmlNode node in emailRecipientsNode.ChildNodes)
            {
                var attributes = node?.Attributes;
                if (attributes == null || attributes.Count == 0)
                {
                    continue;
                }

                var emailAddress = node.InnerText;
                // sendType falls back to To when the attribute is missing from an element that has
                // other attributes.
                var sendType = attributes["sendType"]?.Value.ToEnum(SendingType.To) ?? SendingType.To;

                var recipient = new EmailRecipient(sendType, emailAddress);

                // Duplicates are removed by EmailRecipient.Equals with a linear scan. The first
                // occurrence is kept, so order is preserved.
                if (!emailRecipients.Any(x => x.Equals(recipient)))
                {
                    emailRecipients.Add(recipient);
                }
            }

            return emailRecipients;
        }

        /// <summary>
        /// formularFields contains a JSON array as element text. Any exception during parsing,
        /// including bad JSON, a non-array validators value, a wrong token type, or an unknown item
        /// type, discards every item parsed so far. One error is recorded and an empty form is
        /// returned.
        /// </summary>
        private HtmlSupportCase GetHtmlSupportCaseFromXml(XmlDocument xmlDoc)
        {
            try
            {
                var node = xmlDoc.SelectSingleNode("configuration/applicationSettings/formularFields");
                if (node == null)
                {
                    // A file with no formularFields element gives an empty form and records no
                    // error.
                    return new HtmlSupportCase(new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>());
                }

                var items = JArray.Parse(node.InnerText);
                var htmlCase = new HtmlSupportCase(new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>());

                if (items == null)
                {
                    return htmlCase;
                }

                // Children<JObject> yields only object entries, so numbers or strings in the
                // top-level array are ignored.
                foreach (var item in items.Children<JObject>())
                {
                    htmlCase.HtmlItems?.Add(this.ParseJsonToHtmlSupportCase(item));
                }

                return htmlCase;
            }
            catch (Exception ex)
            {
                this.WrongNodes.Add(new NodeErrorInfo
                {
                    Path = "configuration/applicationSettings/formularFields",
                    ErrorMessage = "LoadErrorParseFormularFields",
                    Exception = ex,
                    ErrorId = "5723"
                });

                return new HtmlSupportCase(new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>());
            }
        }

        /// <summary>
        /// Keys that TryParseValidatorString rejects give null and are dropped by
        /// GetValidatorsList, so an unknown validator name does not fail the load.
        /// </summary>
        private static Validator? ParseToValidatorEnum(string validatorKey)
        {
            return !validatorKey.TryParseValidatorString(out var validator) ? (Validator?)null : validator;
        }

        /// <summary>
        /// A HashSet collapses repeated validators. ["NotEmpty","NotEmpty"] gives one entry.
        /// </summary>
        private HashSet<Validator> GetValidatorsList(JArray validatorArray)
        {
            var validators = new HashSet<Validator>();
            foreach (var validator in validatorArray)
            {
                var parsedValidator = ParseToValidatorEnum(validator.Value<string>());
                if (parsedValidator.HasValue)
                {
                    validators.Add(parsedValidator.Value);
                }
            }

            return validators;
        }

        /// <summary>
        /// The property value is turned back into JSON text and parsed as an array. A non-array
        /// value throws, and GetHtmlSupportCaseFromXml catches it.
        /// </summary>
        private HashSet<Validator> GetValidatorsList(KeyValuePair<string, JToken> property)
        {
            var validatorArray = JArray.Parse(property.Value.ToString());
            return this.GetValidatorsList(validatorArray);
        }

        /// <summary>
        /// Finds the "type" key, which is matched case-sensitively, and passes the whole object to
        /// the matching parser. An object with no "type" key gives null, and the callers add that
        /// null to their collections as it is. An unrecognised type throws ArgumentException, which
        /// ends the whole formularFields parse.
        /// </summary>
        private BaseHtmlItem ParseJsonToHtmlSupportCase(JObject item)
        {
            BaseHtmlItem htmlItem = null;
            foreach (var property in item)
            {
                if (property.Key != "type")
                {
                    continue;
                }

                var type = (string)property.Value;

                // The value is lower-cased, so "TextBox" and "textbox" both select ParseTextBox.
                switch (type.ToLower())
                {
                    case "dropdown":
                        htmlItem = this.ParseDropDown(item);
                        break;

                    case "textbox":
                        htmlItem = this.ParseTextBox(item);
                        break;

                    case "textarea":
                        htmlItem = this.ParseTextArea(item);
                        break;

                    default:
                        throw new ArgumentException(string.Format(Resources.ErrorMessageInvalidHtmlField, type));
                }
            }

            return htmlItem;
        }

        /// <summary>
        /// Property keys are lower-cased before matching, so "defaultValue" and "DefaultValue" both
        /// work. Unknown keys, including "type", are ignored, and a repeated key overwrites the
        /// earlier value. rows defaults to 6 and autogrow to false when absent.
        /// </summary>
        private BaseHtmlItem ParseTextArea(JObject item)
        {
            string id = null;
            string caption = null;
            string defaultValue = null;
            var validators = new HashSet<Validator>();
            var rows = 6;
            var allowAutogrow = false;

            foreach (var property in item)
            {
                switch (property.Key.ToLower())
                {
                    case "id":
                        id = (string)property.Value;
                        break;

                    case "caption":
                        caption = (string)property.Value;
                        break;

                    case "validators":
                        validators = this.GetValidatorsList(property);
                        break;

                    case "rows":
                        // The explicit JToken cast throws for a value that cannot be converted,
                        // such as "six". That exception propagates to GetHtmlSupportCaseFromXml
                        // and empties the form.
                        rows = (int)property.Value;
                        break;

                    case "defaultvalue":
                        // ToString is used instead of a string cast, so numbers or booleans given
                        // as default values are accepted as their text.
                        defaultValue = property.Value.ToString();
                        break;

                    case "autogrow":
                        allowAutogrow = (bool)property.Value;
                        break;
                }
            }

            return new HtmlTextarea(id, caption, defaultValue, validators, rows, allowAutogrow);
        }

        /// <summary>
        /// Same key handling as ParseTextArea, without rows and autogrow. An item with no "id" or
        /// "caption" passes null for it.
        /// </summary>
        private BaseHtmlItem ParseTextBox(JObject item)
        {
            string id = null;
            string caption = null;
            string defaultValue = null;
            var validators = new HashSet<Validator>();
            foreach (var property in item)
            {
                switch (property.Key.ToLower())
                {
                    case "id":
                        id = (string)property.Value;
                        break;

                    case "caption":
                        caption = (string)property.Value;
                        break;

                    case "validators":
                        validators = this.GetValidatorsList(property);
                        break;

                    case "defaultvalue":
                        defaultValue = property.Value.ToString();
                        break;
                }
            }

            return new HtmlTextbox(id, caption, defaultValue, validators);
        }

        /// <summary>
        /// Same key handling as the other item parsers. "items" is parsed into dropdown options,
        /// which may nest further fields. Without an "items" key, null is passed to HtmlDropdown
        /// rather than an empty collection.
        /// </summary>
        private BaseHtmlItem ParseDropDown(JObject item)
        {
            string id = null;
            string caption = null;
            string defaultValue = null;
            var validators = new HashSet<Validator>();
            NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> items = null;
            foreach (var property in item)
            {
                switch (property.Key.ToLower())
                {
                    case "id":
                        id = (string)property.Value;
                        break;

                    case "caption":
                        caption = (string)property.Value;
                        break;

                    case "validators":
                        validators = this.GetValidatorsList(property);
                        break;

                    case "items":
                        items = this.ParseComboboxItems(JArray.Parse(property.Value.ToString()));
                        break;

                    case "defaultvalue":
                        defaultValue = property.Value.ToString();
                        break;
                }
            }

            return new HtmlDropdown(id, caption, defaultValue, validators, items);
        }

        /// <summary>
        /// Builds the dropdown options. Unlike the item parsers, keys here are matched
        /// case-sensitively, so "Caption" is ignored. "fields" goes back through
        /// ParseJsonToHtmlSupportCase, which lets an option carry its own textboxes or nested
        /// dropdowns.
        /// </summary>
        private NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> ParseComboboxItems(JArray items)
        {
            var htmlItems = new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem>();
            if (items == null)
            {
                return htmlItems;
            }

            foreach (var item in items.Children<JObject>())
            {
                var fields = new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>();

                // Each value stays null when its key is absent. An option without
                // "distributionProfile" is added with a null profile id.
                string dropDownItemId = null;
                string caption = null;
                string distributionProfileId = null;

                foreach (var property in item)
                {
                    switch (property.Key)
                    {
                        case "id":
                            dropDownItemId = (string)property.Value;
                            break;

                        case "caption":
                            caption = (string)property.Value;
                            break;

                        case "fields":
                            var subItems = JArray.Parse(property.Value.ToString());
                            if (subItems != null)
                            {
                                foreach (var subItem in subItems.Children<JObject>())
                                {
                                    fields.Add(this.ParseJsonToHtmlSupportCase(subItem));
                                }
                            }

                            break;

                        case "distributionProfile":
                            distributionProfileId = (string)property.Value;
                            // The id must be one that GetDistributionProfiles published into
                            // DistributionProfilesViewModel.UsedIds. For example, with options A
                            // (known profile), B (unknown profile) and C, only A is returned: B
                            // and every later option are dropped.
                            if (!DistributionProfilesViewModel.UsedIds.Contains(distributionProfileId))
                            {
                                this.WrongNodes.Add(new NodeErrorInfo
                                {
                                    Path = "configuration/applicationSettings/formularFields",
                                    ErrorMessage = "LoadingErrorUnkownDistributionProfile"
                                });

                                return htmlItems;
                            }

                            break;
                    }
                }

                htmlItems.Add(new HtmlDropdownItem(dropDownItemId, caption, fields, distributionProfileId));
            }

            return htmlItems;
        }

        /// <summary>
        /// Creates a new UsedNames set before anything else, so delivery lookups later in the same
        /// parse only see names registered here, even when there is no connections element.
        /// Connections are read in document order. The first one that fails name, duplicate or
        /// mandatory-field checks, or has an unknown type, ends the loop, and the connections added
        /// before it are kept. An exception empties the list and records one error.
        /// </summary>
        private NotifyPropertyChangedObservableCollection<BaseConnectionSetting> GetConnectionSettingsFromXml(XmlDocument xmlDoc)
        {
            try
            {
                var connectionsNode = xmlDoc.SelectSingleNode("configuration/connections");
                var connectionSettings = new NotifyPropertyChangedObservableCollection<BaseConnectionSetting>();
                ConnectionSettingsViewModel.UsedNames = new HashSet<string>();

                if (connectionsNode == null)
                {
                    return connectionSettings;
                }

                var xmlNodeList = connectionsNode.SelectNodes("connection");

                foreach (XmlNode node in xmlNodeList)
                {
                    var attributes = node.Attributes;
                    var name = attributes?["name"]?.Value;
                    // In an old-structure file the name doubles as the type. For example,
                    // name="rest" is read as DeliveryTypes.ServiceNow. Newer files use the type
                    // attribute, and a missing or unknown type attribute gives None, which falls
                    // into the default branch.
                    var type = this.IsOldConfiguration ? ParseToDeliveryType(name) : attributes?["type"]?.Value.ToEnum(DeliveryTypes.None) ?? DeliveryTypes.None;
                    switch (type)
                    {
                        case DeliveryTypes.ServiceNow:
                            var serviceNowconnectionSettings = ParseToServiceNowConnectionSetting(node);
                            if (serviceNowconnectionSettings != null)
                            {
                                connectionSettings.Add(serviceNowconnectionSettings);
                            }
                            else
                            {
                                return connectionSettings;
                            }

                            break;
                        case DeliveryTypes.SMTP:
                            var sMTPconnectionSetting = ParseToSmtpConnectionSetting(node);
                            if (sMTPconnectionSetting != null)
                            {
                                connectionSettings.Add(sMTPconnectionSetting);
                            }
                            else
                            {
                                return connectionSettings;
                            }

                            break;
                        case DeliveryTypes.Jira:
                            var jiraConnectionSetting = ParseToJiraConnectionSetting(node);
                            if (jiraConnectionSetting != null)
                            {
                                connectionSettings.Add(jiraConnectionSetting);
                            }
                            else
                            {
                                return connectionSettings;
                            }

                            break;
                        case DeliveryTypes.Cherwell:
                            var cherwellConnectionSetting = this.ParseToCherwellConnectionSetting(node);
                            if (cherwellConnectionSetting != null)
                            {
                                connectionSettings.Add(cherwellConnectionSetting);
                            }
                            else
                            {
                                return connectionSettings;
                            }

                            break;
                        default:
                            this.WrongNodes.Add(new NodeErrorInfo
                            {
                                Path = string.IsNullOrWhiteSpace(name) ? node.FindXPath(true) : node.Attributes["name"].FindXPath(),
                                ErrorMessage = "LoadErrorWrongConnectionType"
                            });

                            return connectionSettings;
                    }
                }

                return connectionSettings;
            }
            catch (Exception ex)
            {
                this.WrongNodes.Add(new NodeErrorInfo
                                        {
                                            Path = "configuration/connections",
                                            ErrorMessage = "LoadErrorGetConnectionSettings",
                                            Exception = ex,
                                            ErrorId = "F3FA"
                                        });

                return new NotifyPropertyChangedObservableCollection<BaseConnectionSetting>();
            }
        }

        /// <summary>
        /// The name is checked, and registered in UsedNames, before baseUrl. baseUrl is mandatory:
        /// a missing or blank value is reported, and returning null stops the connection loop.
        /// Missing proxy, login, incident or mapping elements fall back to their defaults.
        /// </summary>
        private CherwellConnectionSetting ParseToCherwellConnectionSetting(XmlNode connectionNode)
        {
            if (!this.TryGetConnectionName(connectionNode, out var name))
            {
                return null;
            }

            // The indexer returns the first child element named baseUrl, and InnerText includes
            // any nested text.
            var baseUrl = connectionNode?["baseUrl"]?.InnerText;
            if (string.IsNullOrWhiteSpace(baseUrl))
            {
                this.WrongNodes.Add(new NodeErrorInfo
                {
                    Path = connectionNode.FindXPath(true) + "/baseUrl",
                    ErrorMessage = "ErrorMessageMandatoryField",
                    ErrorId = "F318"
                });

                return null;
            }

            return new CherwellConnectionSetting
            {
                Name = name,
                ProxySettings = GetProxySetting(connectionNode["proxy"]),
                LoginSettings = GetCherwellLoginSetting(connectionNode["login"]),
                IncidentCreationSettings = GetCherwellIncidentCreationSetting(connectionNode["incidentCreationRequest"]),
                CustomerMapping = GetCustomerMapping(connectionNode["customerMapping"]),
                BaseUrl = baseUrl
            };
        }

        /// <summary>
        /// Only the name is validated here. Login, incident, proxy and the attachment upload URL
        /// are optional, and a missing attachment URL stays null.
        /// </summary>
        private JiraConnectionSetting ParseToJiraConnectionSetting(XmlNode connectionNode)
        {
            if (!this.TryGetConnectionName(connectionNode, out var name))
            {
                return null;
            }

            return new JiraConnectionSetting
            {
                Name = name,
                LoginSettings = GetLoginSetting(connectionNode["login"]),
                IncidentCreationSettings = GetIncidentCreationSetting(connectionNode["incidentCreationRequest"]),
                ProxySettings = GetProxySetting(connectionNode["proxy"]),
                AttachmentUploadRequestUrl = connectionNode.SelectSingleNode("attachmentUploadRequest/url")?.InnerText
            };
        }

        /// <summary>
        /// Only the name is validated here. The sub-elements fall back to defaults when missing, as
        /// in the Jira parser.
        /// </summary>
        private ServiceNowConnectionSetting ParseToServiceNowConnectionSetting(XmlNode connectionNode)
        {
            if (!this.TryGetConnectionName(connectionNode, out var name))
            {
                return null;
            }

            return new ServiceNowConnectionSetting
            {
                Name = name,
                LoginSettings = GetLoginSetting(connectionNode["login"]),
                IncidentCreationSettings = GetIncidentCreationSetting(connectionNode["incidentCreationRequest"]),
                ProxySettings = GetProxySetting(connectionNode["proxy"]),
                AttachmentUploadSettings = GetAttachmentUploadSetting(connectionNode["attachmentUploadRequest"])
            };
        }

        /// <summary>
        /// Reads the mail connection. Every element is optional. A missing url or domain stays
        /// null, and the port stays null unless it parses as a ushort, so "70000" or "abc" leave no
        /// alternative port and no error.
        /// </summary>
        private SmtpConnectionSetting ParseToSmtpConnectionSetting(XmlNode connectionNode)
        {
            if (!this.TryGetConnectionName(connectionNode, out var name))
            {
                return null;
            }

            XmlElement urlNode = connectionNode["url"];
            string url = null;
            if (urlNode != null)
            {
                url = urlNode.InnerText;
            }

            XmlElement domainNode = connectionNode["domain"];
            string domain = null;
            if (domainNode != null)
            {
                domain = domainNode.InnerText;
            }

            XmlElement portNode = connectionNode["port"];
            ushort? port = null;
            if (portNode != null && ushort.TryParse(portNode.InnerText, out var portValue))
            {
                port = portValue;
            }

            // Credentials are read only for the Provided authentication type. With any other type,
            // userName and password elements are ignored and both stay null.
            var authenticationType = connectionNode["authenticationType"]?.InnerText.ToEnum(SmtpAuthenticationType.Provided) ?? SmtpAuthenticationType.Provided;

            string username = null;
            string password = null;
            if (authenticationType == SmtpAuthenticationType.Provided)
            {
                XmlElement userNameNode = connectionNode["userName"];
                if (userNameNode != null)
                {
                    username = userNameNode.InnerText;
                }

                XmlElement passwordNode = connectionNode["password"];
                if (passwordNode != null)
                {
                    password = passwordNode.InnerText;
                }
            }

            // Defaults to true when the element is absent. When the element is present but
            // unparsable, such as "yes", TryParse sets it to false.
            var useSecureAuthentication = true;
            XmlElement useSecureAuthenticationNode = connectionNode["useSecureAuthentication"];
            if (useSecureAuthenticationNode != null)
            {
                bool.TryParse(useSecureAuthenticationNode.InnerText, out useSecureAuthentication);
            }

            return new SmtpConnectionSetting
            {
                Name = name,
                Password = password,
                Url = url,
                Domain = domain,
                UseSecureAuthentication = useSecureAuthentication,
                Username = username,
                AlternativePort = port,
                AuthenticationType = authenticationType
            };
        }

        /// <summary>
        /// Reports a missing or blank name attribute and returns false. Otherwise the duplicate
        /// check also registers the name in UsedNames, so a valid name is recorded before the
        /// caller's remaining validation runs.
        /// </summary>
        private bool TryGetConnectionName(XmlNode connectionNode, out string name)
        {
            name = connectionNode.Attributes?["name"]?.Value;
            if (string.IsNullOrWhiteSpace(name))
            {
                this.WrongNodes.Add(new NodeErrorInfo
                {
                    Path = connectionNode.FindXPath(true),
                    ErrorMessage = "LoadErrorMissingConnectionName"
                });

                return false;
            }

            return !this.IsConnectionSettingNameDuplicate(name);
        }

        /// <summary>
        /// HashSet.Add returns false only for a name already present. The first connection with a
        /// name wins and any later one is reported and rejected. The comparison is the default
        /// case-sensitive string equality, so "Mail" and "mail" are different names.
        /// </summary>
        private bool IsConnectionSettingNameDuplicate(string name)
        {
            if (ConnectionSettingsViewModel.UsedNames.Add(name))
            {
                return false;
            }

            this.WrongNodes.Add(new NodeErrorInfo
            {
                Path = $"configuration/connections/connection[@name='{name}']",
                ErrorMessage = "LoadErrorSameId"
            });

            return true;
        }

        /// <summary>
        /// A missing login element gives a LoginSetting with its default values. The type attribute
        /// falls back to Basic.
        /// </summary>
        private static LoginSetting GetLoginSetting(XmlNode node)
        {
            var login = new LoginSetting();
            if (node == null)
            {
                return login;
            }

            login.LoginType = node.Attributes?["type"]?.Value.ToEnum(LoginType.Basic) ?? LoginType.Basic;
            FillLoginSettingsCredentials(node, login);
            return login;
        }

        /// <summary>
        /// Same as GetLoginSetting, plus clientId and authenticationMode. A missing clientId is
        /// reported, but the login is still returned and the connection is still accepted.
        /// authenticationMode falls back to Internal.
        /// </summary>
        private CherwellLoginSetting GetCherwellLoginSetting(XmlNode node)
        {
            var login = new CherwellLoginSetting();
            if (node == null)
            {
                return login;
            }

            login.LoginType = node.Attributes?["type"]?.Value.ToEnum(LoginType.Basic) ?? LoginType.Basic;
            FillLoginSettingsCredentials(node, login);
            XmlElement clientIdNode = node["clientId"];
            if (clientIdNode != null)
            {
                login.ClientId = clientIdNode.InnerText;
            }
            else
            {
                this.WrongNodes.Add(new NodeErrorInfo
                                        {
                                            ErrorMessage = "ErrorMessageMandatoryField",
                                            ErrorId = "F50C",
                                            Path = node.FindXPath(true) + "/clientId"
                                        });
            }

            XmlElement authenticationModeNode = node["authenticationMode"];
            login.AuthenticationMode = authenticationModeNode?.InnerText.ToEnum(CherwellAuthenticationMode.Internal) ?? CherwellAuthenticationMode.Internal;

            return login;
        }

        /// <summary>
        /// Each property is only overwritten when its element exists, so a missing element leaves
        /// whatever default the login object already had.
        /// </summary>
        private static void FillLoginSettingsCredentials(XmlNode node, LoginSetting login)
        {
            XmlElement userNameNode = node["userName"];
            if (userNameNode != null)
            {
                login.Username = userNameNode.InnerText;
            }

            XmlElement passwordNode = node["password"];
            if (passwordNode != null)
            {
                login.Password = passwordNode.InnerText;
            }
        }

        /// <summary>
        /// Missing url or tableName elements leave the setting's defaults in place.
        /// </summary>
        private static ServiceNowAttachmentUploadSetting GetAttachmentUploadSetting(XmlNode node)
        {
            var attachmentUploadSetting = new ServiceNowAttachmentUploadSetting();
            if (node == null)
            {
                return attachmentUploadSetting;
            }

            XmlElement urlNode = node["url"];
            if (urlNode != null)
            {
                attachmentUploadSetting.Url = urlNode.InnerText;
            }

            XmlElement tableNameNode = node["tableName"];
            if (tableNameNode != null)
            {
                attachmentUploadSetting.TableName = tableNameNode.InnerText;
            }

            return attachmentUploadSetting;
        }

        /// <summary>
        /// A missing node gives a default IncidentCreationSetting. Otherwise only url and body are
        /// read.
        /// </summary>
        private static IncidentCreationSetting GetIncidentCreationSetting(XmlNode node)
        {
            var incident = new IncidentCreationSetting();
            if (node == null)
            {
                return incident;
            }

            FillIncidentUrlAndBody(node, incident);

            return incident;
        }

        /// <summary>
        /// Starts from the standard mapping constants and overrides each of the three fields
        /// separately. An element that is present but empty gives an empty string, not the default.
        /// </summary>
        private CherwellCustomerMapping GetCustomerMapping(XmlNode node)
        {
            var customerMapping = new CherwellCustomerMapping
            {
                FieldValue = DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_FIELD_VALUE,
                FieldName = DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_FIELD_NAME,
                TemplateName = DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_TEMPLATE_NAME
            };

            if (node == null)
            {
                return customerMapping;
            }

            XmlElement templateNameNode = node["templateName"];
            if (templateNameNode != null)
            {
                customerMapping.TemplateName = templateNameNode.InnerText;
            }

            XmlElement fieldValue = node["fieldValue"];
            if (fieldValue != null)
            {
                customerMapping.FieldValue = fieldValue.InnerText;
            }

            XmlElement fieldNameNode = node["fieldName"];
            if (fieldNameNode != null)
            {
                customerMapping.FieldName = fieldNameNode.InnerText;
            }

            return customerMapping;
        }

        /// <summary>
        /// body is optional. templateName falls back to the standard constant only when the element
        /// is absent; an empty element keeps an empty name.
        /// </summary>
        private CherwellIncidentCreationSetting GetCherwellIncidentCreationSetting(XmlNode node)
        {
            var incident = new CherwellIncidentCreationSetting();
            if (node == null)
            {
                return incident;
            }

            XmlElement bodyNode = node["body"];
            if (bodyNode != null)
            {
                incident.Body = bodyNode.InnerText;
            }

            XmlElement templateNameNode = node["templateName"];
            incident.TemplateName = templateNameNode != null ? templateNameNode.InnerText : DefaultValues.STANDARD_CHERWELL_INCIDENT_TEMPLATE_NAME;

            return incident;
        }

        private static void FillIncidentUrlAndBody(XmlNode node, IncidentCreationSetting incident)
        {
            XmlElement urlNode = node["url"];
            if (urlNode != null)
            {
                incident.Url = urlNode.InnerText;
            }

            XmlElement bodyNode = node["body"];
            if (bodyNode != null)
            {
                incident.Body = bodyNode.InnerText;
            }
        }

        /// <summary>
        /// With no proxy element the mode is UseDefault with no address. A credentials element is
        /// needed before userName or password are read at all, and each of them stays null when
        /// missing.
        /// </summary>
        private static ProxySetting GetProxySetting(XmlNode proxyNode)
        {
            if (proxyNode == null)
            {
                return new ProxySetting { Mode = ProxyMode.UseDefault };
            }

            ProxyMode mode = proxyNode.Attributes?["mode"]?.Value.ToEnum(ProxyMode.UseDefault) ?? ProxyMode.UseDefault;
            string address = null;
            XmlElement addressNode = proxyNode["address"];
            if (addressNode != null)
            {
                address = addressNode.InnerText;
            }

            XmlElement proxyCredentialsNode = proxyNode["credentials"];
            if (proxyCredentialsNode == null)
            {
                return new ProxySetting { Mode = mode, Address = address };
            }

            string username = null;
            XmlElement usernameNode = proxyCredentialsNode["userName"];
            if (usernameNode != null)
            {
                username = usernameNode.InnerText;
            }

            string password = null;
            XmlElement passwordNode = proxyCredentialsNode["password"];
            if (passwordNode != null)
            {
                password = passwordNode.InnerText;
            }

            return new ProxySetting
            {
                Password = password,
                Username = username,
                Mode = mode,
                Address = address
            };
        }

        /// <summary>
        /// A missing licence element gives an empty LicenceInfo. Each field is null when its child
        /// element is missing.
        /// </summary>
        private LicenceInfo GetLicenceInfoFromXml(XmlDocument xmlDoc)
        {
            var licence = new LicenceInfo();
            var configurationNode = xmlDoc.SelectSingleNode("configuration/licence");
            if (configurationNode == null)
            {
                return licence;
            }

            var typeNode = configurationNode.SelectSingleNode("type");
            licence.Type = typeNode?.InnerText;

            var registeredNameNode = configurationNode.SelectSingleNode("registeredName");
            licence.RegisteredName = registeredNameNode?.InnerText;

            var customerIdNode = configurationNode.SelectSingleNode("customerId");
            licence.CustomerId = customerIdNode?.InnerText;

            return licence;
        }

        /// <summary>
        /// A missing node or unparsable text gives 0, and no error is recorded in either case.
        /// </summary>
        private int GetLastRestartFromXml(XmlDocument xmlDoc)
        {
            var lastRestartNode = xmlDoc.SelectSingleNode("configuration/applicationSettings/lastRestart");
            if (lastRestartNode == null)
            {
                return 0;
            }

            int.TryParse(lastRestartNode.InnerText, out var value);
            return value;
        }

        /// <summary>
        /// Reads the distribution profiles in document order. A missing id, a repeated id, or a
        /// profile with no content records an error and returns the profiles accepted so far,
        /// skipping the rest. Children without attributes, such as comments, are skipped.
        /// </summary>
        private NotifyPropertyChangedObservableCollection<DistributionProfile> GetDistributionProfiles(XmlDocument xmlDoc)
        {
            var distributionProfiles = new NotifyPropertyChangedObservableCollection<DistributionProfile>();
            var distributionProfilesNode = xmlDoc.SelectSingleNode("configuration/applicationSettings/distributionProfiles");
            if (distributionProfilesNode == null)
            {
                return distributionProfiles;
            }

            var usedIds = new HashSet<string>();
            foreach (XmlNode node in distributionProfilesNode.ChildNodes)
            {
                var attributes = node?.Attributes;
                if (attributes == null || attributes.Count == 0)
                {
                    continue;
                }

                var id = attributes["id"]?.Value;

                if (string.IsNullOrWhiteSpace(id))
                {
                    this.WrongNodes.Add(new NodeErrorInfo
                    {
                        Path = node.FindXPath(true),
                        ErrorMessage = "LoadErrorDistributionProfilesIdMissing"
                    });

                    return distributionProfiles;
                }

                if (!usedIds.Add(id))
                {
                    this.WrongNodes.Add(new NodeErrorInfo
                    {
                        Path = attributes["id"].FindXPath(),
                        ErrorMessage = "LoadErrorSameId"
                    });

                    return distributionProfiles;
                }

                // Not mandatory, so a profile without a delivery element gets None without an
                // error. Old-structure files read a deliveryType element, newer ones a delivery
                // element. Both lookups depend on the connection names registered earlier in
                // UsedNames.
                var delivery = this.IsOldConfiguration ? this.LoadDeliveryType(xmlDoc, $"/configuration/applicationSettings/distributionProfiles/distributionProfile[@id='{id}']/deliveryType", false) : this.LoadDelivery(xmlDoc, $"/configuration/applicationSettings/distributionProfiles/distributionProfile[@id='{id}']/delivery", false);
                string subjectTemplate = null;
                string emailContentTemplatePath = null;
                NotifyPropertyChangedObservableCollection<EmailRecipient> emailRecipients = new NotifyPropertyChangedObservableCollection<EmailRecipient>();

                foreach (XmlNode subNode in node.ChildNodes)
                {
                    // Unknown child elements are ignored, and a repeated element overwrites the
                    // earlier value.
                    switch (subNode?.Name)
                    {
                        case "emailContentTemplatePath":
                            emailContentTemplatePath = subNode.InnerText;
                            break;
                        case "emailSubjectTemplate":
                            subjectTemplate = subNode.InnerText;
                            break;
                        case "emailRecipients":
                            emailRecipients = ParseEmailRecipients(subNode);
                            // An empty recipients element is reported, but the profile can still
                            // be accepted if it has a delivery or a template.
                            if (!emailRecipients.Any())
                            {
                                this.WrongNodes.Add(new NodeErrorInfo
                                {
                                    Path = subNode.FindXPath(parentNameIdPairs: new Dictionary<string, string> { { node.Name, "id" } }),
                                    ErrorMessage = "LoadErrorDistributionProfilesEmailRecipientsTagEmpty"
                                });
                            }

                            break;
                    }
                }

                // A profile is treated as empty only when all four parts are missing: no usable
                // delivery, no subject template, no content template and no recipients.
                if (delivery.Type == DeliveryTypes.None && string.IsNullOrWhiteSpace(subjectTemplate) && string.IsNullOrWhiteSpace(emailContentTemplatePath) && !emailRecipients.Any())
                {
                    this.WrongNodes.Add(new NodeErrorInfo
                                            {
                                                Path = attributes["id"].FindXPath(),
                                                ErrorMessage = "LoadErrorDistributionProfilesEmpty",
                                                Parameters = new List<string>
                                                                                  {
                                                                                      id
                                                                                  }
                                            });

                    return distributionProfiles;
                }

                distributionProfiles.Add(new DistributionProfile(id, delivery, subjectTemplate, emailContentTemplatePath, emailRecipients));
            }

            // The ids are only published when the loop finishes. ParseComboboxItems and
            // GetMatchingDistributionProfile both read this set.
            DistributionProfilesViewModel.UsedIds = usedIds;
            return distributionProfiles;
        }

        /// <summary>
        /// Chooses the legacy deliveryType element or the newer delivery element according to
        /// IsOldConfiguration. Either one is mandatory at this top level.
        /// </summary>
        private Delivery GetDeliveryFromXml(XmlDocument xmlDoc)
        {
            if (this.IsOldConfiguration)
            {
                return this.LoadDeliveryType(xmlDoc, "configuration/applicationSettings/deliveryType");
            }

            return this.LoadDelivery(xmlDoc, "configuration/applicationSettings/delivery");
        }

        /// <summary>
        /// Returns a Delivery with a type and a connection name. A missing node is reported only
        /// when isMandatory is true. A missing or unknown type attribute is reported as invalid.
        /// MAPI needs no connection. Any other type must name a connection that
        /// GetConnectionSettingsFromXml registered, so &lt;delivery type="SMTP"
        /// connection="mail"/&gt; is valid only if a connection named "mail" was accepted.
        /// </summary>
        private Delivery LoadDelivery(XmlDocument xmlDoc, string path, bool isMandatory = true)
        {
            var deliveryNode = xmlDoc.SelectSingleNode(path);
            if (deliveryNode == null)
            {
                if (isMandatory)
                {
                    this.WrongNodes.Add(new NodeErrorInfo
                                            {
                                                Path = path,
                                                ErrorMessage = "LoadErrorDeliveryTypeNotExisting"
                                            });
                }

                return new Delivery(DeliveryTypes.None, null);
            }

            var attributes = deliveryNode.Attributes;
            if (attributes == null)
            {
                this.WrongNodes.Add(new NodeErrorInfo
                                        {
                                            Path = deliveryNode.FindXPath(true),
                                            ErrorMessage = "LoadErrorDeliveryMissingAttributes"
                                        });

                return new Delivery(DeliveryTypes.None, null);
            }

            DeliveryTypes deliveryType = attributes["type"]?.Value.ToEnum(DeliveryTypes.None) ?? DeliveryTypes.None;

            switch (deliveryType)
            {
                case DeliveryTypes.None:
                    this.WrongNodes.Add(new NodeErrorInfo
                                            {
                                                Path = deliveryNode.FindXPath(true),
                                                ErrorMessage = "LoadErrorDeliveryTypeInvalidValue"
                                            });

                    return new Delivery(DeliveryTypes.None, null);

                case DeliveryTypes.MAPI:
                    return new Delivery(deliveryType, null);

                default:
                    // Any type other than None or MAPI needs a connection attribute; without one,
                    // the delivery is reported as having a wrong connection.
                    var connectionName = attributes["connection"]?.Value;
                    if (!ConnectionSettingsViewModel.UsedNames.Contains(connectionName))
                    {
                        this.WrongNodes.Add(new NodeErrorInfo
                                                {
                                                    Path = deliveryNode.FindXPath(true),
                                                    ErrorMessage = "LoadErrorDeliveryWrongConnection"
                                                });

                        return new Delivery(DeliveryTypes.None, null);
                    }

                    return new Delivery(deliveryType, connectionName);
            }
        }

        /// <summary>
        /// Legacy form. The element text is both the delivery type and the connection name. For
        /// example, &lt;deliveryType&gt;rest&lt;/deliveryType&gt; gives the ServiceNow type, and it
        /// is accepted only if a connection named exactly "rest" was registered, which is how
        /// old-structure connections get their type.
        /// </summary>
        private Delivery LoadDeliveryType(XmlDocument xmlDoc, string path, bool isMandatory = true)
        {
            var deliveryTypeNode = xmlDoc.SelectSingleNode(path);
            if (deliveryTypeNode == null)
            {
                if (isMandatory)
                {
                    this.WrongNodes.Add(new NodeErrorInfo
                                            {
                                                Path = path,
                                                ErrorMessage = "LoadErrorDeliveryTypeNotExisting"
                                            });
                }

                return new Delivery(DeliveryTypes.None, null);
            }

            var deliveryTypeString = deliveryTypeNode.InnerText;

            var enumValue = ParseToDeliveryType(deliveryTypeString);
            switch (enumValue)
            {
                case DeliveryTypes.None:
                    this.WrongNodes.Add(new NodeErrorInfo
                    {
                        Path = deliveryTypeNode.FindXPath(true),
                        ErrorMessage = "LoadErrorDeliveryTypeInvalidValue"
                    });

                    return new Delivery(DeliveryTypes.None, null);
                case DeliveryTypes.MAPI:
                    return new Delivery(enumValue, null);
            }

            // The raw text, not the mapped enum name, is looked up, and the comparison is
            // case-sensitive, so "REST" needs a connection named "REST".
            if (!ConnectionSettingsViewModel.UsedNames.Contains(deliveryTypeString))
            {
                this.WrongNodes.Add(new NodeErrorInfo
                {
                    Path = deliveryTypeNode.FindXPath(true),
                    ErrorMessage = "LoadErrorDeliveryWrongConnection"
                });

                return new Delivery(DeliveryTypes.None, null);
            }

            return new Delivery(enumValue, deliveryTypeString);
        }

        /// <summary>
        /// Mandatory. A missing element is reported and gives null, while an empty element gives an
        /// empty string and no error.
        /// </summary>
        public string GetEmailRecipientFromXml(XmlDocument xmlDoc)
        {
            var emailRecipientsNode = xmlDoc.SelectSingleNode("configuration/applicationSettings/emailRecipient");
            if (emailRecipientsNode != null)
            {
                return emailRecipientsNode.InnerText;
            }

            this.WrongNodes.Add(new NodeErrorInfo
            {
                Path = "configuration/applicationSettings/emailRecipient",
                ErrorMessage = "LoadErrorEmailRecipientNotExisting"
            });

            return null;
        }

        /// <summary>
        /// A missing element is reported and gives 0. Unparsable text is also reported, and because
        /// TryParse leaves 0 in that case, 0 is returned as well. Negative numbers parse and are
        /// returned unchanged.
        /// </summary>
        public int GetSyncIntervalFromXml(XmlDocument xmlDoc)
        {
            var syncIntervalNode = xmlDoc.SelectSingleNode("configuration/applicationSettings/syncInterval");
            if (syncIntervalNode == null)
            {
                this.WrongNodes.Add(new NodeErrorInfo
                {
                    Path = "configuration/applicationSettings/syncInterval",
                    ErrorMessage = "LoadErrorSyncIntervallNotExisting"
                });

                return 0;
            }

            if (!int.TryParse(syncIntervalNode.InnerText, out var syncInterval))
            {
                this.WrongNodes.Add(new NodeErrorInfo
                {
                    Path = syncIntervalNode.FindXPath(),
                    ErrorMessage = "LoadErrorInvalidSyncInterval"
                });
            }

            return syncInterval;
        }

        /// <summary>
        /// The hotkey name is a child path under applicationSettings/hotKeys. A missing element
        /// gives null and no error.
        /// </summary>
        public string GetHotKeyFromXml(XmlDocument xmlDoc, string hotKey)
        {
            var applicationSettingsNode = xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var hotKeyNode = applicationSettingsNode?.SelectSingleNode($"hotKeys/{hotKey}");

            return hotKeyNode?.InnerText;
        }

        /// <summary>
        /// Starts from the given default size, resizable, maximizable, not maximized, Window
        /// sizing. Each attribute that parses overrides its default separately, and an invalid
        /// attribute keeps the default without an error. For example, height="abc" width="800"
        /// gives the default height and width 800.
        /// </summary>
        public WindowSetting GetWindowSettingFromXml(XmlDocument xmlDoc, string id, int defaultHeight, int defaultWidth)
        {
            var windowSetting = new WindowSetting
            {
                Id = id,
                Width = defaultWidth,
                Height = defaultHeight,
                CanMaximize = true,
                CanResize = true,
                IsMaximized = false,
                SizingMode = SizingMode.Window
            };

            var windowSettingNode = xmlDoc.SelectSingleNode($"configuration/applicationSettings/windowSettings/window[@id='{id}']");
            if (windowSettingNode == null)
            {
                return windowSetting;
            }

            var attributes = windowSettingNode.Attributes;
            if (bool.TryParse(attributes["canMaximize"]?.Value, out var canMaximize))
            {
                windowSetting.CanMaximize = canMaximize;
            }

            if (bool.TryParse(attributes["canResize"]?.Value, out var canResize))
            {
                windowSetting.CanResize = canResize;
            }

            if (bool.TryParse(attributes["isMaximized"]?.Value, out var isMaximized))
            {
                windowSetting.IsMaximized = isMaximized;
            }

            if (int.TryParse(attributes["height"]?.Value, out var height))
            {
                windowSetting.Height = height;
            }

            if (int.TryParse(attributes["width"]?.Value, out var width))
            {
                windowSetting.Width = width;
            }

            // A missing sizingMode attribute resets the mode to Window.
            windowSetting.SizingMode = attributes["sizingMode"]?.Value.ToEnum(SizingMode.Window) ?? SizingMode.Window;

            return windowSetting;
        }

        /// <summary>
        /// Looks up a setting element by its key attribute and returns its value attribute. A
        /// missing element or attribute gives null without an error. An exception from the XPath
        /// query is caught, reported with the shown message, and also gives null.
        /// </summary>
        public string GetGeneralSettingFromXml(XmlDocument xmlDoc, string key)
        {
            var xPath = $"configuration/applicationSettings/generalSettings/setting[@key='{key}']";
            try
            {
                var node = xmlDoc.SelectSingleNode(xPath);

                if (node == null)
                {
                    return null;
                }
                return node.Attributes["value"]?.Value;
            }
            catch (Exception ex)
            {
                this.WrongNodes.Add(new NodeErrorInfo
                                        {
                                            Path = xPath,
                                            ErrorMessage = "LoadErrorParseFormularFields",
                                            Exception = ex,
                                            ErrorId = "9CD9"
                                        });

                return null;
            }
        }

        /// <summary>
        /// A missing setting gives defaultValue. An unparsable value such as "yes" is reported and
        /// gives false, not defaultValue, because TryParse leaves false.
        /// </summary>
        private bool GetGeneralSettingAsBoolFromXml(XmlDocument xmlDoc, string key, bool defaultValue)
        {
            var valueString = this.GetGeneralSettingFromXml(xmlDoc, key);
            if (valueString == null)
            {
                return defaultValue;
            }

            if (!bool.TryParse(valueString, out var booleanValue))
            {
                this.WrongNodes.Add(new NodeErrorInfo
                {
                    Path = $"configuration/applicationSettings/generalSettings/{key}",
                    ErrorMessage = "LoadErrorGeneralSettingsValueInvalid",
                    Parameters = new List<string> { key }
                });
            }

            return booleanValue;
        }

        /// <summary>
        /// A missing item element is quietly hidden (false). When the element exists but isVisible
        /// is missing or unparsable, an error naming the id is recorded and false is returned.
        /// </summary>
        public bool GetTrayMenuItemSettingFromXml(XmlDocument xmlDoc, string id)
        {
            var trayItemNode = xmlDoc.SelectSingleNode($"configuration/applicationSettings/trayMenuItemSettings/item[@id='{id}']");
            if (trayItemNode == null)
            {
                return false;
            }

            if (bool.TryParse(trayItemNode.Attributes["isVisible"]?.Value, out var result))
            {
                return result;
            }

            this.WrongNodes.Add(new NodeErrorInfo
            {
                Path = trayItemNode.Attributes["id"].FindXPath(),
                ErrorMessage = "LoadErrorTrayMenuValueNotExisting",
                Parameters = new List<string>
                {
                    id
                }
            });

            return false;
        }

        /// <summary>
        /// Each collectedValue element with attributes becomes one entry, in document order, with
        /// no duplicate check. A missing type falls back to Static and a missing source to None,
        /// while value and displayName may be null.
        /// </summary>
        public NotifySpecificPropertyChangedObservableCollection<CollectedValue> GetCollectedValuesFromXml(XmlDocument xmlDoc)
        {
            const string path = "configuration/applicationSettings/collectedValues/collectedValue";
            var xmlNodeList = xmlDoc.SelectNodes(path);
            var values = new NotifySpecificPropertyChangedObservableCollection<CollectedValue>();
            if (xmlNodeList == null || xmlNodeList.Count == 0)
            {
                return values;
            }

            foreach (XmlNode node in xmlNodeList)
            {
                var attributes = node.Attributes;
                if (attributes == null || attributes.Count == 0)
                {
                    continue;
                }

                var value = attributes["value"]?.Value;
                var displayName = attributes["displayName"]?.Value;
                var type = attributes["type"]?.Value.ToEnum(CollectedValueType.Static) ?? CollectedValueType.Static;
                var source = attributes["source"]?.Value.ToEnum(ActiveDirectorySource.None) ?? ActiveDirectorySource.None;

                values.Add(new CollectedValue(displayName, value, source, type));
            }

            return values;
        }

        /// <summary>
        /// A missing or childless customContent node gives the default browser type with no
        /// replacements. The first replacement without a key discards the whole section: the parsed
        /// browser type and the replacements read so far are dropped. A duplicate key is reported
        /// but still added. Keys go into the shared
        /// ServicePortalCustomReplacementsViewModel.UsedIds set, which this method does not clear.
        /// </summary>
        public CustomContent GetCustomContentFromXml(XmlDocument xmlDoc)
        {
            var rootPath = "configuration/applicationSettings/customContent";

            try
            {
                var customContentNode = xmlDoc.SelectSingleNode(rootPath);
                if (customContentNode == null || !customContentNode.HasChildNodes)
                {
                    return new CustomContent(BrowserType.Default, new NotifyPropertyChangedObservableCollection<CustomReplacement>());
                }

                var replacements = new NotifyPropertyChangedObservableCollection<CustomReplacement>();
                var newWindowBrowserType = customContentNode.SelectSingleNode("newWindowBrowserType")?.InnerText.ToEnum(BrowserType.Default) ?? BrowserType.Default;

                var customReplacements = customContentNode.SelectSingleNode("customReplacements");

                if (customReplacements != null && customReplacements.HasChildNodes)
                {
                    foreach (XmlNode node in customReplacements.ChildNodes)
                    {
                        var attributes = node.Attributes;
                        if (attributes == null)
                        {
                            continue;
                        }

                        // Keys are trimmed before checking and storing, so " a " and "a" count as
                        // the same key.
                        var id = attributes["key"]?.Value?.Trim();

                        if (string.IsNullOrWhiteSpace(id))
                        {
                            this.WrongNodes.Add(new NodeErrorInfo
                            {
                                Path = node.FindXPath(true),
                                ErrorMessage = "LoadErrorCustomReplacementMissingId"
                            });

                            return new CustomContent(BrowserType.Default, new NotifyPropertyChangedObservableCollection<CustomReplacement>());
                        }

                        if (!ServicePortalCustomReplacementsViewModel.UsedIds.Add(id))
                        {
                            this.WrongNodes.Add(new NodeErrorInfo
                            {
                                Path = attributes["key"].FindXPath(),
                                ErrorMessage = "LoadErrorSameId"
                            });
                        }

                        replacements.Add(new CustomReplacement
                        {
                            Key = id,
                            Value = attributes["value"]?.Value
                        });
                    }
                }

                return new CustomContent(newWindowBrowserType, replacements);
            }
            catch (Exception ex)
            {
                this.WrongNodes.Add(new NodeErrorInfo
                {
                    Path = rootPath,
                    ErrorMessage = "LoadErrorParseFormularFields",
                    Exception = ex,
                    ErrorId = "7888"
                });

                // Null, not a default object, is returned here. ParseXmlDocumentToConfiguration
                // substitutes the default.
                return null;
            }
        }

        /// <summary>
        /// Reads the legacy categories block. It returns null when the block is missing or has no
        /// children. The collection's displayName may be null, and isOptional stays false unless
        /// the attribute parses to true.
        /// </summary>
        public static CategoryCollection GetCategoriesFromXml(XmlDocument xmlDoc)
        {
            var categoriesNode = xmlDoc.SelectSingleNode("configuration/applicationSettings/categories");
            if (categoriesNode == null || !categoriesNode.HasChildNodes)
            {
                return null;
            }

            var categoriesAttributes = categoriesNode.Attributes;
            var categoriesDisplayName = null as string;
            bool isOptional = false;
            if (categoriesAttributes != null)
            {
                categoriesDisplayName = categoriesAttributes["displayName"]?.Value;
                bool.TryParse(categoriesAttributes["isOptional"]?.Value, out isOptional);
            }

            var categories = new List<Category>();
            foreach (XmlNode node in categoriesNode.ChildNodes)
            {
                var attributes = node.Attributes;
                // Non-element children such as text or comments have no attribute collection and
                // are skipped.
                if (node.Attributes == null)
                {
                    continue;
                }

                var subcategoriesList = new List<CategoryBase>();

                var subcategoriesNode = node.SelectSingleNode("subcategories");
                if (subcategoriesNode != null && subcategoriesNode.HasChildNodes)
                {
                    // Each subcategory element with at least one attribute becomes a CategoryBase
                    // built from displayName, value, the lower-cased deliveryType mapped through
                    // ParseToDeliveryType, and its own emailRecipients. In the final projection,
                    // a.a.a.a.att is the subcategory's attribute collection carried through the
                    // chain of anonymous types.
                    subcategoriesList.AddRange(
                        subcategoriesNode.ChildNodes.Cast<XmlNode>()
                                         .Select(subcategoryNode => new { subcategoryNode, att = subcategoryNode.Attributes })
                                         .Where(a => a.att?.Count > 0)
                                         .Select(a => new { a, subDeliveryType = a.att["deliveryType"]?.Value.ToLower() })
                                         .Select(a => new { a, subCategoryEmailRecipientsNode = a.a.subcategoryNode.SelectSingleNode("emailRecipients") })
                                         .Select(a => new { a, subCategoryEmailRecipients = ParseEmailRecipients(a.subCategoryEmailRecipientsNode) })
                                         .Select(
                                             a => new CategoryBase(
                                                           a.a.a.a.att["displayName"]?.Value,
                                                          a.a.a.a.att["value"]?.Value,
                                                          ParseToDeliveryType(a.a.a.subDeliveryType),
                                                          a.subCategoryEmailRecipients)));
                }

                var displayName = attributes?["displayName"]?.Value;
                var value = attributes?["value"]?.Value;
                var deliveryType = ParseToDeliveryType(attributes?["deliveryType"]?.Value);
                // A missing addValueToSubject attribute falls back to No.
                var addValueToSubject = attributes?["addValueToSubject"]?.Value.ToEnum(AddValueToSubjectOptions.No) ?? AddValueToSubjectOptions.No;
                var emailRecipients = ParseEmailRecipients(node.SelectSingleNode("emailRecipients"));

                var category = new Category(displayName, value, deliveryType, addValueToSubject, emailRecipients, subcategoriesList);
                categories.Add(category);
            }

            return new CategoryCollection(categoriesDisplayName, isOptional, categories);
        }

        /// <summary>
        /// Wraps the converted categories in a dropdown whose id is "Category". Its caption is the
        /// collection's displayName, and its validators come from IsOptional through
        /// GenerateValidators.
        /// </summary>
        private static void ConvertCategoriesToNewConfiguration(CategoryCollection categoryCollection, Configuration config)
        {
            var htmlItems = ParseCategories(categoryCollection, config);
            var htmlCategoryItem = new HtmlDropdown("Category", categoryCollection.DisplayName, null, categoryCollection.IsOptional.GenerateValidators(), htmlItems);
            config.HtmlSupportCase.HtmlItems.Add(htmlCategoryItem);
        }

        /// <summary>
        /// Each category becomes a dropdown option linked to a distribution profile that matches
        /// its delivery type and recipients; the profile is created when none exists. A category
        /// with subcategories gets one nested field: a "Subcategory" dropdown with an empty caption
        /// and no validators. A category without subcategories gets no fields.
        /// </summary>
        private static NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> ParseCategories(
            CategoryCollection categoryCollection,
            Configuration config)
        {
            NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> resultCategories = new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem>();

            foreach (Category category in categoryCollection.Categories)
            {
                var matchingProfile = GetMatchingDistributionProfile(config, category.EmailRecipients, category.DeliveryType);
                if (!category.Subcategories.Any())
                {
                    var htmlItem = new HtmlDropdownItem(category.Value, category.DisplayName, new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>(), matchingProfile != null ? matchingProfile.Id : null);
                    resultCategories.Add(htmlItem);
                    continue;
                }

                var subItems = GetSubcategoryDropdownItems(config, category.Subcategories);
                var htmlSubcategoryItem = new HtmlDropdown("Subcategory", string.Empty, null, new HashSet<Validator>(), subItems);
                var htmlCategory = new HtmlDropdownItem(
                    category.Value,
                    category.DisplayName,
                    new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem> { htmlSubcategoryItem }, 
                    matchingProfile != null ? matchingProfile.Id : null);
                resultCategories.Add(htmlCategory);
            }

            return resultCategories;
        }

        /// <summary>
        /// Each subcategory becomes an option with no nested fields. Its profile is matched or
        /// created from its own delivery type and recipients, separately from its parent category.
        /// </summary>
        private static NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> GetSubcategoryDropdownItems(Configuration config, IEnumerable<CategoryBase> subcategories)
        {
            var resultSubCategories = new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem>();

            foreach (var subCategory in subcategories)
            {
                var matchingProfile = GetMatchingDistributionProfile(config, subCategory.EmailRecipients, subCategory.DeliveryType);
                var htmlCategory = new HtmlDropdownItem(subCategory.Value, subCategory.DisplayName, new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>(), matchingProfile != null ? matchingProfile.Id : null);
                resultSubCategories.Add(htmlCategory);
            }

            return resultSubCategories;
        }

        /// <summary>
        /// Finds the first profile with the same delivery type and the same recipients regardless
        /// of order: both empty, or equal counts with every category recipient present in the
        /// profile. For example, {To:a, Cc:b} matches a profile holding {Cc:b, To:a} but not one
        /// holding only {To:a}. Subject and content templates are not compared.
        /// </summary>
        public static DistributionProfile GetMatchingDistributionProfile(Configuration config, NotifyPropertyChangedObservableCollection<EmailRecipient> categoryEmailRecipients, DeliveryTypes deliveryType)
        {
            // With no delivery and no recipients the option gets no profile, and nothing is
            // created.
            if (deliveryType == DeliveryTypes.None && !categoryEmailRecipients.Any())
            {
                return null;
            }

            var matchingProfile = config.DistributionProfiles.FirstOrDefault(distributionProfile => deliveryType == distributionProfile.Delivery.Type
                                  && ((!distributionProfile.EmailRecipients.Any() && !categoryEmailRecipients.Any())
                                  || (distributionProfile.EmailRecipients.Count == categoryEmailRecipients.Count
                                    && categoryEmailRecipients.All(categoryEmailRecipient => distributionProfile.EmailRecipients.Any(distributionProfileEmailRecipient => distributionProfileEmailRecipient.Equals(categoryEmailRecipient))))));

            if (matchingProfile != null)
            {
                return matchingProfile;
            }

            // When no profile matches, a new one is built under a generated id not yet in
            // DistributionProfilesViewModel.UsedIds, using the first connection of the same type
            // (a null name if there is none) and a clone of the recipients. The id is registered
            // and the profile added to config, so a later category with the same combination
            // reuses it.
            var distributionProfileId = IdHelper.GenerateUnusedId("CategoryProfil", DistributionProfilesViewModel.UsedIds);

            matchingProfile = new DistributionProfile(
                distributionProfileId,
                new Delivery(deliveryType, config.ConnectionSettings.FirstOrDefault(c => c.Type == deliveryType)?.Name),
                null,
                null,
                (NotifyPropertyChangedObservableCollection<EmailRecipient>)categoryEmailRecipients.Clone());
            DistributionProfilesViewModel.UsedIds.Add(distributionProfileId);
            config.DistributionProfiles.Add(matchingProfile);
            return matchingProfile;
        }


        /// <summary>
        ///     Loads the data in the <see cref="_configurationFilePath"/> parameter.
        /// </summary>
        /// <exception cref="FileNotFoundException">
        ///     If the configuration file could not be found.
        /// </exception>
        internal void LoadData()
        {
            // Reads the whole file into memory as UTF-8, which must happen before Version,
            // VerifyConfiguration or either loader is used. A missing file throws from the
            // StreamReader constructor.
            using (var streamReader = new StreamReader(this._configurationFilePath, Encoding.UTF8))
            {
                this._configurationData = streamReader.ReadToEnd();
            }
        }

        /// <summary>
        /// Validates the <see cref="_configurationData"/>.
        /// </summary>
        internal void VerifyConfiguration()
        {
            // Works on the raw text stored by LoadData and does not parse or load the
            // configuration.
            this._configurationData.VerifyXml();
        }

        /// <summary>
        /// Gets the <see cref="Version"/> of the configuration file.
        /// </summary>
        /// <returns>
        /// An <see cref="Version"/>, the <see cref="Version"/> of the configuration file.
        /// </returns>
        /// <exception cref="Exception">
        /// If the <see cref="Version"/> cannot be found or the version number is not in a supported format.
        /// </exception>
        private Version GetConfigurationFileVersion()
        {
            // Multiline lets ^ and $ match at each line, so a line that starts with
            // "<configuration" is found even after an XML declaration line. Because . does not
            // match newlines, version="..." must be on that same line. The greedy .* before it
            // means the last version attribute on the line is used. For example, <configuration
            // version="2.1" ...> captures "2.1".
            var regex = new Regex("^<configuration.*version=\"(.+?)\".*$", RegexOptions.Multiline);
            var match = regex.Match(this._configurationData);
            if (!match.Success)
            {
                throw new Exception(Resources.ErrorMessageCantFindVersion);
            }

            // System.Version needs at least major.minor. "2.1" parses, while "2" or "abc" throw,
            // and that exception is not wrapped in the resource message used above.
            return new Version(match.Groups[1].Value);
        }
        #endregion
    }
}
