/*
 * Turns an in-memory configuration into a signed XML settings file. SaveAllChanges builds a fresh
 * XmlDocument with a versioned configuration root and an applicationSettings element, then calls
 * one writer per setting group. Each writer finds its parent element by XPath and adds or updates
 * child elements and attributes through XmlHelper. Connection settings are routed by runtime type
 * to per-kind writers, which share the proxy, login, credential, incident and attachment helpers.
 * The finished tree becomes an XDocument, is processed according to the chosen encryption option,
 * is signed into a string and is written to the target path. The root node must exist before
 * anything else, and applicationSettings must exist before any helper that looks it up by path.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml;
using System.Xml.Linq;
using PRIRADEX.helpMe.Admin.Converter;
using PRIRADEX.helpMe.Admin.Data.Configuration;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Jira;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.ServiceNow;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.SMTP;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.TopDesk;
using PRIRADEX.helpMe.Admin.Security;
using PRIRADEX.helpMe.Admin.Types;
using Security;

namespace PRIRADEX.helpMe.Admin.SourceFiles
{
    /// <summary>
    /// Holds no state of its own: every method works on the XmlDocument passed in, so one instance
    /// can be reused for any number of saves.
    /// </summary>
    public class ConfigurationWriter
    {
        /// <summary>
        /// Builds the whole document in memory and opens the output file only at the very end. Any
        /// exception thrown while building, such as an unknown collected value type or an
        /// unsupported connection setting, therefore leaves the existing file at path as it was.
        /// The viewModel argument is not read here.
        /// </summary>
        public void SaveAllChanges(string path, Configuration configuration, ViewModels.ViewModel viewModel)
        {
            // A new, empty document is used for every save, so nothing from an earlier file
            // carries over. The delete and prune branches in the helpers only matter when they are
            // handed a document that already contains the nodes.
            var xmlDoc = new XmlDocument();
            // Must run first, because every helper below resolves "configuration" or
            // "configuration/applicationSettings" by XPath and would get null without the root.
            WriteRootNode(xmlDoc);

            var rootNode = xmlDoc.SelectSingleNode("configuration");
            // Creates applicationSettings before the many helpers that look it up by path, so that
            // none of them receives a null parent.
            XmlHelper.CheckAndCreateNode(xmlDoc, rootNode, "applicationSettings");

            WriteEmailRecipientToXml(xmlDoc, configuration.EmailRecipient);
            WriteDeliveryToXml(xmlDoc, configuration.Delivery);

            WriteSimpleTextNodeToXmlApplicationSettings(xmlDoc, configuration.AlternativeSenderAddress, "alternativeSenderAddress");
            WriteSimpleTextNodeToXmlApplicationSettings(xmlDoc, configuration.SenderAddressTemplate, "senderAddressTemplate");
            WriteSimpleTextNodeToXmlApplicationSettings(xmlDoc, configuration.EmailSubjectTemplate, "emailSubjectTemplate");
            WriteSimpleTextNodeToXmlApplicationSettings(xmlDoc, configuration.EmailContentTemplatePath, "emailContentTemplatePath");
            // A bool always formats as "True" or "False", so this value is never blank and the
            // node is always written, never deleted.
            WriteSimpleTextNodeToXmlApplicationSettings(xmlDoc, configuration.SendCopyToSender.ToString(), "sendCopyToSender");
            WriteSyncIntervalToXml(xmlDoc, configuration.SyncInterval);
            WriteLastRestartToXml(xmlDoc, configuration.LastRestart);
            WriteHotKeyToXml(xmlDoc, "generateSupportMessage", configuration.GenerateSupportMessageHotKey);
            WriteWindowSettingToXml(xmlDoc, configuration.ServicePortalIntegratedBrowserWindowSetting);
            WriteWindowSettingToXml(xmlDoc, configuration.ServicePortalWindowSetting);
            WriteWindowSettingToXml(xmlDoc, configuration.SupportCaseWindowSetting);
            WriteGeneralSettingToXml(xmlDoc, configuration.SupportCaseCreateScreenshotDirectGeneralSetting.ToString(), "SupportCase.CreateScreenshot.Direct");
            WriteGeneralSettingToXml(xmlDoc, configuration.SupportCaseCreateScreenshotServicePortalGeneralSetting.ToString(), "SupportCase.CreateScreenshot.ServicePortal");
            WriteGeneralSettingToXml(xmlDoc, configuration.ApplicationIntegratedBrowserEngineGeneralSetting.ToString(), "Application.IntegratedBrowser.Engine");
            WriteGeneralSettingToXml(xmlDoc, configuration.SupportCaseMapiShowOutlookNotRunningWarning.ToString(), "SupportCase.MAPI.ShowOutlookNotRunningWarning");
            WriteTrayMenuItemSettingToXml(xmlDoc, configuration.CreateSupportCaseTrayMenuItemSetting, "CreateSupportCase");
            WriteTrayMenuItemSettingToXml(xmlDoc, configuration.ShowServicePortalTrayMenuItemSetting, "ShowServicePortal");
            WriteCollectedValuesToXml(xmlDoc, configuration.CollectedValues);
            WriteCustomContentToXml(xmlDoc, configuration.CustomContent);
            WriteHtmlSupportCaseToXml(xmlDoc, configuration.HtmlSupportCase);
            WriteDistributionProfilesToXml(xmlDoc, configuration.DistributionProfiles);

            // WriteConnectionSettingsToXml always creates a connections element, so this guard
            // keeps an empty connections element out of the file when no connection is configured.
            if (configuration.ConnectionSettings.Any())
            {
                WriteConnectionSettingsToXml(xmlDoc, configuration.ConnectionSettings);
            }

            WriteAzureActiveDirectorySettingsToXml(xmlDoc, configuration.AzureActiveDirectorySettings);

            // The licence is not taken from the configuration argument; it is fetched anew on
            // every save.
            WriteLicenceToXml(xmlDoc);

            XDocument xdoc;
            // XDocument.Load reads from an XmlReader, so the XmlDocument is streamed through an
            // XmlNodeReader. MoveToContent positions the reader on the configuration root element
            // before loading.
            using (var nodeReader = new XmlNodeReader(xmlDoc))
            {
                nodeReader.MoveToContent();
                xdoc = XDocument.Load(nodeReader);
            }

            string signedXmlString;
            if (configuration.EncryptionOption == EncryptionOption.Obfuscate)
            {
                var encryptedBytes = XmlSecurity.EncryptXml(xdoc, null);
                signedXmlString = XmlSecurity.GenerateSignedXmlString(xdoc, encryptedBytes);
            }
            else if (configuration.EncryptionOption == EncryptionOption.Encrypt)
            {
                // A new AES key is generated on each save. The key itself never goes into the
                // file: only its RSA-encrypted form is attached to the root.
                var key = Encryption.GenerateAesKey();
                var encryptedBytes = XmlSecurity.EncryptXml(xdoc, key, true);

                var cert = configuration.EncryptionCertificate;
                var encryptedKey = cert.ClientCertificate.RSAEncrypt(key);

                // Both attributes are added to the root before xdoc is passed to
                // GenerateSignedXmlString, so they are part of the document that call receives.
                // The key is stored as Base64 so that the binary ciphertext can sit in an XML
                // attribute.
                xdoc.Root.Add(new XAttribute("key", Convert.ToBase64String(encryptedKey)));
                xdoc.Root.Add(new XAttribute("certificate", cert.ID));

                signedXmlString = XmlSecurity.GenerateSignedXmlString(xdoc, encryptedBytes, cert);
            }
            else
            {
                signedXmlString = XmlSecurity.GenerateSignedXmlString(xdoc, null);
            }

            // StreamWriter(string) creates the file or overwrites an existing one, so the signed
            // string replaces the previous file contents completely.
            using (var streamWriter = new StreamWriter(path))
            {
                streamWriter.Write(signedXmlString);
                streamWriter.Flush();
            }
        }

        /// <summary>
        /// Creates the configuration root and stamps it with the latest known file-format version
        /// taken from the version history singleton.
        /// </summary>
        private void WriteRootNode(XmlDocument xmlDoc)
        {

            var configurationNode = xmlDoc.CreateElement("configuration");
            var versionAttribute = xmlDoc.CreateAttribute("version");
            var latestVersion = ConfigurationXmlFileVersionHistory.Instance.LatestVersion;
            // Version.ToString(n) prints only the first n components. Build is -1 when it is
            // undefined, so the test is false for both -1 and 0. For example, 2.5.1 is written as
            // "2.5.1", while 2.5.0 and 2.5 are both written as "2.5".
            versionAttribute.Value = latestVersion.ToString(latestVersion.Build > 0 ? 3 : 2);
            configurationNode.Attributes.Append(versionAttribute);
            xmlDoc.AppendChild(configurationNode);
        }

        /// <summary>
        /// Writes one text element directly under applicationSettings, or removes it. A null, empty
        /// or whitespace-only value deletes any existing element with that name rather than writing
        /// an empty one.
        /// </summary>
        public void WriteSimpleTextNodeToXmlApplicationSettings(XmlDocument xmlDoc, string innerText, string nodeName)
        {
            var applicationSettings =
                xmlDoc.SelectSingleNode("configuration/applicationSettings");
            if (string.IsNullOrWhiteSpace(innerText))
            {
                XmlHelper.CheckAndDeleteXmlNode(applicationSettings, nodeName);
                return;
            }
            XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, nodeName).InnerText = innerText;
        }

        /// <summary>
        /// Writes tenantId and applicationId through PasswordEncryption.Encrypt, then writes
        /// exactly one credential element chosen by the authentication type. For any authentication
        /// type other than the two handled below, only the two ids are written.
        /// </summary>
        private void WriteAzureActiveDirectorySettingsToXml(XmlDocument xmlDoc, AzureActiveDirectorySettings azureActiveDirectorySettings)
        {
            // Settings reported as empty produce no azureActiveDirectorySettings element at all.
            if (azureActiveDirectorySettings.IsEmpty)
            {
                return;
            }

            var rootNode = xmlDoc.SelectSingleNode("configuration");
            var azureActiveDirectorySettingsNode = XmlHelper.CheckAndCreateNode(xmlDoc, rootNode, "azureActiveDirectorySettings");

            XmlHelper.CheckAndCreateNode(xmlDoc, azureActiveDirectorySettingsNode, "tenantId").InnerText = PasswordEncryption.Encrypt(azureActiveDirectorySettings.TenantId);

            XmlHelper.CheckAndCreateNode(xmlDoc, azureActiveDirectorySettingsNode, "applicationId").InnerText = PasswordEncryption.Encrypt(azureActiveDirectorySettings.ApplicationId);

            if (azureActiveDirectorySettings.AuthenticationType == AzureActiveDirectoryAuthenticationType.ClientSecret)
            {
                // The certificate sibling is deleted first, so that switching to a client secret
                // leaves only one credential kind in a reused document.
                XmlHelper.CheckAndDeleteXmlNode(azureActiveDirectorySettingsNode, "certificate");

                XmlHelper.CheckAndCreateNode(xmlDoc, azureActiveDirectorySettingsNode, "clientSecret").InnerText = azureActiveDirectorySettings.ClientSecret;
            }
            else if (azureActiveDirectorySettings.AuthenticationType == AzureActiveDirectoryAuthenticationType.Certificate)
            {
                XmlHelper.CheckAndDeleteXmlNode(azureActiveDirectorySettingsNode, "clientSecret");

                // Picks the first stored certificate whose thumbprint equals the selected
                // thumbprint and writes it through ToEncryptedBase64String(true).
                XmlHelper.CheckAndCreateNode(xmlDoc, azureActiveDirectorySettingsNode, "certificate").InnerText = azureActiveDirectorySettings.Certificates
                    .FirstOrDefault(certificate => certificate.Value.Thumbprint == azureActiveDirectorySettings.SelectedCertificateThumbprint).Value.ToEncryptedBase64String(true);
            }
        }

        /// <summary>
        /// Writes type and registeredName as they are, while customerId passes through
        /// SensitiveDataSecurity.Encrypt. The licence is always looked up for the DesktopClients
        /// product type.
        /// </summary>
        private void WriteLicenceToXml(XmlDocument xmlDoc)
        {
            var rootNode = xmlDoc.SelectSingleNode("configuration");
            var licenceNode = XmlHelper.CheckAndCreateNode(xmlDoc, rootNode, "licence");

            var licence = Licence.GetLicence(Licence.ProductType.DesktopClients);
            XmlHelper.CheckAndCreateNode(xmlDoc, licenceNode, "type").InnerText = licence.LicenceType;
            XmlHelper.CheckAndCreateNode(xmlDoc, licenceNode, "registeredName").InnerText = licence.Licencee;
            XmlHelper.CheckAndCreateNode(xmlDoc, licenceNode, "customerId").InnerText = SensitiveDataSecurity.Encrypt(licence.CustomerId);
        }

        /// <summary>
        /// Rebuilds the distributionProfiles element from scratch, with one distributionProfile
        /// element per profile keyed by its id attribute.
        /// </summary>
        private void WriteDistributionProfilesToXml(XmlDocument xmlDoc, NotifyPropertyChangedObservableCollection<DistributionProfile> distributionProfiles)
        {
            // An empty collection returns before the container is created, so no
            // distributionProfiles element appears in the file.
            if (!distributionProfiles.Any())
            {
                return;
            }

            var applicationSettings = xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var distributionProfilesNode = XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "distributionProfiles");
            // RemoveAll clears all children and attributes of the container, so profiles that were
            // removed from the collection do not survive in a reused document.
            distributionProfilesNode.RemoveAll();

            foreach (var distributionProfile in distributionProfiles)
            {
                var distributionProfileNode = XmlHelper.CheckAndCreateNode(xmlDoc, distributionProfilesNode, "distributionProfile", "id", distributionProfile.Id);

                // A profile without a delivery type (None) gets no delivery element.
                if (distributionProfile.Delivery.Type != DeliveryTypes.None)
                {
                    var deliveryNode = XmlHelper.CheckAndCreateNode(xmlDoc, distributionProfileNode, "delivery", "type", distributionProfile.Delivery.Type.ToString());

                    // MAPI delivery needs no connection reference, so only the type attribute is
                    // written for it. Every other type except None also gets a connection
                    // attribute.
                    if (distributionProfile.Delivery.Type != DeliveryTypes.MAPI)
                    {
                        XmlHelper.CheckAndSetAttribute(xmlDoc, deliveryNode, "connection", distributionProfile.Delivery.Connection);
                    }
                }

                if (!string.IsNullOrWhiteSpace(distributionProfile.EmailContentTemplatePath))
                {
                    XmlHelper.CheckAndCreateNode(xmlDoc, distributionProfileNode, "emailContentTemplatePath").InnerText =
                        distributionProfile.EmailContentTemplatePath;
                }

                if (!string.IsNullOrWhiteSpace(distributionProfile.EmailSubjectTemplate))
                {
                    XmlHelper.CheckAndCreateNode(xmlDoc, distributionProfileNode, "emailSubjectTemplate").InnerText =
                        distributionProfile.EmailSubjectTemplate;
                }

                // sendCopyToSender is written only for SMTP delivery; for other delivery types the
                // profile value is ignored.
                if (distributionProfile.Delivery.Type == DeliveryTypes.SMTP)
                {
                    XmlHelper.CheckAndCreateNode(xmlDoc, distributionProfileNode, "sendCopyToSender").InnerText =
                        distributionProfile.SendCopyToSender.ToString();
                }

                // This check is repeated inside WriteEmailRecipient, so an empty or null recipient
                // list never creates an emailRecipients element.
                if (distributionProfile.EmailRecipients != null && distributionProfile.EmailRecipients.Any())
                {
                    WriteEmailRecipient(xmlDoc, distributionProfile.EmailRecipients, distributionProfileNode);
                }
            }
        }

        /// <summary>
        /// Unlike the profile writer, this has no None check: a None delivery still writes a
        /// delivery element with type "None" and a connection attribute. As in the profiles, only
        /// MAPI skips the connection attribute.
        /// </summary>
        public void WriteDeliveryToXml(XmlDocument xmlDoc, Delivery delivery)
        {
            var applicationSettings =
                xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var deliveryNode = XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "delivery", "type", delivery.Type.ToString());

            if (delivery.Type != DeliveryTypes.MAPI)
            {
                XmlHelper.CheckAndSetAttribute(xmlDoc, deliveryNode, "connection", delivery.Connection);
            }
        }

        /// <summary>
        /// Always writes the element, with no blank check, unlike the simple text writer used for
        /// the template and address settings.
        /// </summary>
        public void WriteEmailRecipientToXml(XmlDocument xmlDoc, string emailRecipient)
        {
            var applicationSettings =
                xmlDoc.SelectSingleNode("configuration/applicationSettings");
            XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "emailRecipient").InnerText =
                emailRecipient;
        }

        /// <summary>
        /// Written as a plain integer string, for example 30 becomes "30".
        /// </summary>
        public void WriteSyncIntervalToXml(XmlDocument xmlDoc, int syncInterval)
        {
            var applicationSettings =
                xmlDoc.SelectSingleNode("configuration/applicationSettings");
            XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "syncInterval").InnerText =
                syncInterval.ToString();
        }

        /// <summary>
        /// Same pattern as the sync interval: the integer is stored as the element's text.
        /// </summary>
        public void WriteLastRestartToXml(XmlDocument xmlDoc, int restart)
        {
            var applicationSettings =
                xmlDoc.SelectSingleNode("configuration/applicationSettings");
            XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "lastRestart").InnerText =
                restart.ToString();
        }

        /// <summary>
        /// The hotKeys container is created before the value is checked, so a blank hotkey still
        /// leaves an empty hotKeys element and only removes the child named by hotkeyType.
        /// </summary>
        public void WriteHotKeyToXml(XmlDocument xmlDoc, string hotkeyType, string hotkey)
        {
            var applicationSettings =
                xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var hotkeysNode = XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "hotKeys");

            if (string.IsNullOrWhiteSpace(hotkey))
            {
                XmlHelper.CheckAndDeleteXmlNode(hotkeysNode, hotkeyType);
            }
            else
            {
                XmlHelper.CheckAndCreateNode(xmlDoc, hotkeysNode, hotkeyType).InnerText = hotkey;
            }

        }

        /// <summary>
        /// A null setting or one with a blank Id is skipped, because the window element is keyed by
        /// its id attribute and would have no key otherwise.
        /// </summary>
        public void WriteWindowSettingToXml(XmlDocument xmlDoc, WindowSetting windowSetting)
        {
            if (string.IsNullOrWhiteSpace(windowSetting?.Id))
            {
                return;
            }

            var applicationSettings =
                xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var windowSettings = XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "windowSettings");

            var attributes = XmlHelper
                .CheckAndCreateNode(xmlDoc, windowSettings, "window", "id", windowSetting.Id)
                .Attributes;

            XmlHelper.WriteAttributeChangeToAttributesCollection(xmlDoc, attributes, "canMaximize", windowSetting.CanMaximize.ToString());
            // isMaximized is written only for windows that can be maximized. When CanMaximize is
            // false, any isMaximized attribute already present on a reused element is left as it
            // was.
            if (windowSetting.CanMaximize)
            {
                XmlHelper.WriteAttributeChangeToAttributesCollection(xmlDoc, attributes, "isMaximized", windowSetting.IsMaximized.ToString());
            }

            XmlHelper.WriteAttributeChangeToAttributesCollection(xmlDoc, attributes, "canResize", windowSetting.CanResize.ToString());
            // The enum name is lower-cased, so a value named, for example, Manual is written as
            // "manual".
            XmlHelper.WriteAttributeChangeToAttributesCollection(xmlDoc, attributes, "sizingMode", windowSetting.SizingMode.ToString().ToLower());
            XmlHelper.WriteAttributeChangeToAttributesCollection(xmlDoc, attributes, "width", windowSetting.Width.ToString());
            XmlHelper.WriteAttributeChangeToAttributesCollection(xmlDoc, attributes, "height", windowSetting.Height.ToString());
        }

        /// <summary>
        /// Adds or updates a setting element keyed by key under generalSettings and stores the
        /// value in a value attribute. For example, key "SupportCase.CreateScreenshot.Direct"
        /// yields a setting element with key="SupportCase.CreateScreenshot.Direct" and the given
        /// value.
        /// </summary>
        public void WriteGeneralSettingToXml(XmlDocument xmlDoc, string generalSetting, string key)
        {
            if (generalSetting == null)
            {
                return;
            }

            var applicationSettings = xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var generalSettingsNode = XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "generalSettings");

            var settingNode = XmlHelper.CheckAndCreateNode(xmlDoc, generalSettingsNode, "setting", "key", key);
            XmlHelper.CheckAndSetAttribute(xmlDoc, settingNode, "value", generalSetting);
        }

        /// <summary>
        /// Adds or updates an item element keyed by id under trayMenuItemSettings, with isVisible
        /// set to "True" or "False".
        /// </summary>
        public void WriteTrayMenuItemSettingToXml(XmlDocument xmlDoc, bool trayMenuSetting, string id)
        {
            var applicationSettings = xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var trayMenuItemSettingsNode = XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "trayMenuItemSettings");

            var trayMenuItemSetting = XmlHelper.CheckAndCreateNode(xmlDoc, trayMenuItemSettingsNode, "item", "id", id);
            XmlHelper.CheckAndSetAttribute(xmlDoc, trayMenuItemSetting, "isVisible", trayMenuSetting.ToString());
        }

        /// <summary>
        /// Removes every existing collectedValue child, then appends one new element per value, so
        /// the order in the file follows the collection. A null collection leaves an empty
        /// collectedValues element.
        /// </summary>
        public void WriteCollectedValuesToXml(XmlDocument xmlDoc, NotifyPropertyChangedObservableCollection<CollectedValue> collectedValues)
        {
            var configurationApplicationSettings = xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var collectedValuesNode = XmlHelper.CheckAndCreateNode(xmlDoc, configurationApplicationSettings, "collectedValues");

            var existingNodes = collectedValuesNode.SelectNodes("collectedValue");
            if (existingNodes != null)
            {
                foreach (XmlNode node in existingNodes)
                {
                    collectedValuesNode.RemoveChild(node);
                }
            }

            if (collectedValues == null)
            {
                return;
            }

            foreach (var collectedValue in collectedValues)
            {
                var childNode = xmlDoc.CreateElement("collectedValue");
                collectedValuesNode.AppendChild(childNode);

                var collectedValuesChildNode = childNode;

                XmlHelper.CheckAndSetAttribute(xmlDoc, collectedValuesChildNode, "type", collectedValue.Type.ToString());
                XmlHelper.CheckAndSetAttribute(xmlDoc, collectedValuesChildNode, "displayName", collectedValue.DisplayName);

                string value;
                string source = null;
                // Each subtype maps differently onto the value attribute: Local stores its Value
                // formatted as a string, the directory-based kinds store an attribute name plus a
                // source, and Static stores its text as it is.
                switch (collectedValue.Type)
                {
                    case CollectedValueType.Local:
                        var localCv = (LocalCollectedValue)collectedValue;
                        value = localCv.Value.ToString();
                        break;

                    case CollectedValueType.ActiveDirectory:
                        var adCv = (ActiveDirectoryCollectedValue)collectedValue;
                        value = adCv.AttributeName;
                        source = adCv.Source.ToString();
                        break;

                    case CollectedValueType.AzureActiveDirectory:
                        var aadCv = (AzureActiveDirectoryCollectedValue)collectedValue;
                        value = aadCv.AttributeName;
                        source = aadCv.Source.ToString();
                        break;

                    case CollectedValueType.Static:
                        var staticCv = (StaticCollectedValue)collectedValue;
                        value = staticCv.Value;
                        break;

                    default:
                        // An unrecognised type aborts the whole save. Because SaveAllChanges
                        // writes the file last, the file on disk is not touched in that case.
                        throw new ArgumentOutOfRangeException();
                }

                XmlHelper.CheckAndSetAttribute(xmlDoc, collectedValuesChildNode, "value", value);

                //this attribute is only necessary for AD and AAD collected values -> otherwise it needs to be removed
                var sourceAttribute = collectedValuesChildNode.Attributes["source"];

                // source stays null for Local and Static values, so those elements end up without
                // a source attribute.
                if (string.IsNullOrEmpty(source))
                {
                    //remove source attribute
                    if (sourceAttribute != null)
                    {
                        collectedValuesChildNode.Attributes.Remove(sourceAttribute);
                    }
                }
                else
                {
                    //set source attribute
                    XmlHelper.CheckAndSetAttribute(xmlDoc, collectedValuesChildNode, "source", source);
                }
            }
        }

        /// <summary>
        /// Writes newWindowBrowserType, upserts one customReplacement element per entry keyed by
        /// its key attribute, then prunes stale entries.
        /// </summary>
        public void WriteCustomContentToXml(XmlDocument xmlDoc, CustomContent customContent)
        {
            var applicationSettings = xmlDoc.SelectSingleNode("configuration/applicationSettings");
            var customContentNode = XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "customContent");
            XmlHelper.CheckAndCreateNode(xmlDoc, customContentNode, "newWindowBrowserType").InnerText =
                customContent.NewWindowBrowserType.ToString();

            var customReplacementsNode = XmlHelper.CheckAndCreateNode(xmlDoc, customContentNode, "customReplacements");

            var customReplacements = customContent.CustomReplacements;
            foreach (var customReplacement in customReplacements)
            {
                var customReplacementNode = XmlHelper.CheckAndCreateNode(xmlDoc, customReplacementsNode, "customReplacement", "key", customReplacement.Key);
                XmlHelper.CheckAndSetAttribute(xmlDoc, customReplacementNode, "value", customReplacement.Value);
            }

            // Pruning runs after the upsert loop, so it only has to drop keys missing from the
            // collection. For example, with entries A and B and existing nodes A, B and C, only C
            // is removed.
            var existingNodes = customReplacementsNode.SelectNodes("customReplacement");
            if (existingNodes != null && existingNodes.Count != 0)
            {
                foreach (XmlElement customReplacementNode in existingNodes)
                {
                    var key = customReplacementNode.Attributes["key"].Value;

                    if (key == null)
                    {
                        customReplacementsNode.RemoveChild(customReplacementNode);
                    }
                    else if (!customReplacements.Any(customReplacement => customReplacement.Key == key))
                    {
                        customReplacementsNode.RemoveChild(customReplacementNode);
                    }
                }
            }
        }

        /// <summary>
        /// Serializes the HTML items to JSON and stores that text in a formularFields element. A
        /// null support case passes null to the serializer.
        /// </summary>
        private void WriteHtmlSupportCaseToXml(XmlDocument xmlDoc, Models.HtmlCreateSupportCaseModel.HtmlSupportCase configurationsHtmlSupportCase)
        {
            var htmlItemsJsonString = FirstLetterLowercaseJsonSerializer.SerializeObject(configurationsHtmlSupportCase?.HtmlItems);
            // When the serializer returns a null, empty or whitespace string, no formularFields
            // element is written.
            if (string.IsNullOrWhiteSpace(htmlItemsJsonString))
            {
                return;
            }

            var applicationSettings =
                xmlDoc.SelectSingleNode("configuration/applicationSettings");

            XmlHelper.CheckAndCreateNode(xmlDoc, applicationSettings, "formularFields").InnerText =
                htmlItemsJsonString;
        }

        /// <summary>
        /// Every connection becomes a connection element keyed by its name under one connections
        /// element at the root, not under applicationSettings.
        /// </summary>
        private void WriteConnectionSettingsToXml(XmlDocument xmlDoc, NotifyPropertyChangedObservableCollection<BaseConnectionSetting> connectionSettings)
        {
            var configurationNode = xmlDoc.SelectSingleNode("configuration");
            var connectionsNode = XmlHelper.CheckAndCreateNode(xmlDoc, configurationNode, "connections");

            foreach (var connectionSetting in connectionSettings)
            {
                // The type pattern picks the writer from the runtime type. Any subtype without a
                // case throws NotSupportedException, which stops the save before the file is
                // written.
                switch (connectionSetting)
                {
                    case SmtpConnectionSetting smtpConnectionSetting:
                        WriteSmtpConnectionSettingToXml(xmlDoc, connectionsNode, smtpConnectionSetting);
                        break;

                    case ServiceNowConnectionSetting serviceNowSetting:
                        WriteServiceNowConnectionSettingToXml(xmlDoc, connectionsNode, serviceNowSetting);
                        break;

                    case JiraConnectionSetting jiraSetting:
                        WriteJiraConnectionSettingToXml(xmlDoc, connectionsNode, jiraSetting);
                        break;

                    case CherwellConnectionSetting cherwellSetting:
                        WriteCherwellConnectionSettingToXml(xmlDoc, connectionsNode, cherwellSetting);
                        break;

                    case TopDeskConnectionSetting topDeskSetting:
                        WriteTopDeskConnectionSettingToXml(xmlDoc, connectionsNode, topDeskSetting);
                        break;

                    default:
                        throw new NotSupportedException();
                }
            }
        }

        /// <summary>
        /// Writes baseUrl and type, then the proxy, login, incident creation and customer mapping
        /// sections. Unlike the shared login writer, the login section here is always written, even
        /// with no credentials.
        /// </summary>
        private void WriteCherwellConnectionSettingToXml(XmlDocument xmlDoc, XmlNode connectionsNode, CherwellConnectionSetting cherwellConnectionSetting)
        {
            var cherwell = XmlHelper.CheckAndCreateNode(xmlDoc, connectionsNode, "connection", "name", cherwellConnectionSetting.Name);

            XmlHelper.CheckAndCreateNode(xmlDoc, cherwell, "baseUrl").InnerText = cherwellConnectionSetting.BaseUrl;
            XmlHelper.CheckAndSetAttribute(xmlDoc, cherwell, "type", cherwellConnectionSetting.Type.ToString());

            WriteProxyToXml(xmlDoc, cherwellConnectionSetting.ProxySettings, cherwell);
            WriteCherwellLoginToXml(xmlDoc, cherwellConnectionSetting.LoginSettings, cherwell);
            WriteCherwellIncidentCreationToXml(xmlDoc, cherwellConnectionSetting.IncidentCreationSettings, cherwell);
            WriteCherwellCustomerMappingToXml(xmlDoc, cherwellConnectionSetting.CustomerMapping, cherwell);
        }

        /// <summary>
        /// No URL element is written at connection level here; the attachment upload gets a null
        /// table name, so only its url child is written.
        /// </summary>
        private void WriteJiraConnectionSettingToXml(XmlDocument xmlDoc, XmlNode connectionsNode, JiraConnectionSetting jiraConnectionSetting)
        {
            var jira = XmlHelper.CheckAndCreateNode(xmlDoc, connectionsNode, "connection", "name", jiraConnectionSetting.Name);

            XmlHelper.CheckAndSetAttribute(xmlDoc, jira, "type", jiraConnectionSetting.Type.ToString());

            WriteLoginToXml(xmlDoc, jiraConnectionSetting.LoginSettings, jira);
            WriteAttachmentUploadToXml(xmlDoc, jiraConnectionSetting.AttachmentUploadRequestUrl, null, jira);
            WriteIncidentCreationToXml(xmlDoc, jiraConnectionSetting.IncidentCreationSettings, jira);
            WriteProxyToXml(xmlDoc, jiraConnectionSetting.ProxySettings, jira);
        }

        /// <summary>
        /// Same layout as the writer above, except that the attachment upload also carries a table
        /// name taken from the attachment settings.
        /// </summary>
        private void WriteServiceNowConnectionSettingToXml(XmlDocument xmlDoc, XmlNode connectionsNode, ServiceNowConnectionSetting serviceNowSetting)
        {
            var serviceNow = XmlHelper.CheckAndCreateNode(xmlDoc, connectionsNode, "connection", "name", serviceNowSetting.Name);

            XmlHelper.CheckAndSetAttribute(xmlDoc, serviceNow, "type", serviceNowSetting.Type.ToString());

            WriteLoginToXml(xmlDoc, serviceNowSetting.LoginSettings, serviceNow);
            WriteAttachmentUploadToXml(xmlDoc, serviceNowSetting.AttachmentUploadSettings.Url, serviceNowSetting.AttachmentUploadSettings.TableName, serviceNow);
            WriteIncidentCreationToXml(xmlDoc, serviceNowSetting.IncidentCreationSettings, serviceNow);
            WriteProxyToXml(xmlDoc, serviceNowSetting.ProxySettings, serviceNow);
        }

        /// <summary>
        /// Writes baseUrl and authenticationMethod as elements, then login, incident creation and
        /// proxy. It uses the incident writer that makes body optional.
        /// </summary>
        private void WriteTopDeskConnectionSettingToXml(XmlDocument xmlDoc, XmlNode connectionsNode, TopDeskConnectionSetting topDeskConnectionSetting)
        {
            var topDesk = XmlHelper.CheckAndCreateNode(xmlDoc, connectionsNode, "connection", "name", topDeskConnectionSetting.Name);

            XmlHelper.CheckAndSetAttribute(xmlDoc, topDesk, "type", topDeskConnectionSetting.Type.ToString());

            XmlHelper.CheckAndCreateNode(xmlDoc, topDesk, "baseUrl").InnerText = topDeskConnectionSetting.BaseUrl;
            XmlHelper.CheckAndCreateNode(xmlDoc, topDesk, "authenticationMethod").InnerText = topDeskConnectionSetting.AuthenticationMethod.ToString();

            WriteLoginToXml(xmlDoc, topDeskConnectionSetting.LoginSettings, topDesk);
            WriteTopDeskIncidentCreationToXml(xmlDoc, topDeskConnectionSetting.IncidentCreationSettings, topDesk);
            WriteProxyToXml(xmlDoc, topDeskConnectionSetting.ProxySettings, topDesk);
        }

        /// <summary>
        /// The mode is written lower-cased on a proxy element; address and credentials follow only
        /// for Provided mode.
        /// </summary>
        private void WriteProxyToXml(XmlDocument xmlDoc, ProxySetting proxySettings, XmlElement connectionNode)
        {
            var proxy = XmlHelper.CheckAndCreateNode(xmlDoc, connectionNode, "proxy");
            XmlHelper.CheckAndSetAttribute(xmlDoc, proxy, "mode", proxySettings.Mode.ToString().ToLower());

            // The address and credentials are written only in Provided mode. Every other mode stores
            // just the mode attribute.
            if (proxySettings.Mode != ProxyMode.Provided)
            {
                return;
            }

            XmlHelper.CheckAndCreateNode(xmlDoc, proxy, "address").InnerText = proxySettings.Address;

            // Credentials are dropped only when both parts are blank. If either is set, both
            // children are written, with null replaced by an empty string. For example, user "u"
            // with a null password gives userName "u" and an empty password element.
            if (string.IsNullOrWhiteSpace(proxySettings.Username) && string.IsNullOrWhiteSpace(proxySettings.Password))
            {
                XmlHelper.CheckAndDeleteXmlNode(proxy, "credentials");
                return;
            }

            var credentials = XmlHelper.CheckAndCreateNode(xmlDoc, proxy, "credentials");
            XmlHelper.CheckAndCreateNode(xmlDoc, credentials, "userName").InnerText = proxySettings.Username ?? string.Empty;
            XmlHelper.CheckAndCreateNode(xmlDoc, credentials, "password").InnerText = proxySettings.Password ?? string.Empty;
        }

        /// <summary>
        /// Both url and body are always written, even when null or empty, unlike the Cherwell and
        /// TopDesk variants, which skip a blank body.
        /// </summary>
        private void WriteIncidentCreationToXml(XmlDocument xmlDoc, IncidentCreationSetting incidentCreationSettings, XmlElement connectionNode)
        {
            var incidentCreationRequest = XmlHelper.CheckAndCreateNode(xmlDoc, connectionNode, "incidentCreationRequest");
            XmlHelper.CheckAndCreateNode(xmlDoc, incidentCreationRequest, "url").InnerText = incidentCreationSettings.Url;
            XmlHelper.CheckAndCreateNode(xmlDoc, incidentCreationRequest, "body").InnerText = incidentCreationSettings.Body;
        }

        private void WriteCherwellIncidentCreationToXml(XmlDocument xmlDoc, CherwellIncidentCreationSetting incidentCreationSettings, XmlNode node)
        {
            var incidentCreationRequest = XmlHelper.CheckAndCreateNode(xmlDoc, node, "incidentCreationRequest");
            // A blank template name falls back to the standard Cherwell incident template name
            // from DefaultValues, so templateName is never empty.
            XmlHelper.CheckAndCreateNode(xmlDoc, incidentCreationRequest, "templateName").InnerText =
                string.IsNullOrWhiteSpace(incidentCreationSettings.TemplateName) ? DefaultValues.STANDARD_CHERWELL_INCIDENT_TEMPLATE_NAME : incidentCreationSettings.TemplateName;

            if (string.IsNullOrWhiteSpace(incidentCreationSettings.Body))
            {
                return;
            }

            XmlHelper.CheckAndCreateNode(xmlDoc, incidentCreationRequest, "body").InnerText = incidentCreationSettings.Body;
        }

        /// <summary>
        /// The incidentCreationRequest element is always created, so a blank body leaves it empty
        /// rather than absent.
        /// </summary>
        private void WriteTopDeskIncidentCreationToXml(XmlDocument xmlDoc, TopDeskIncidentCreationSetting incidentCreationSettings, XmlNode node)
        {
            var incidentCreationRequest = XmlHelper.CheckAndCreateNode(xmlDoc, node, "incidentCreationRequest");

            if (string.IsNullOrWhiteSpace(incidentCreationSettings.Body))
            {
                return;
            }

            XmlHelper.CheckAndCreateNode(xmlDoc, incidentCreationRequest, "body").InnerText = incidentCreationSettings.Body;
        }

        /// <summary>
        /// Each of the three fields falls back on its own to a DefaultValues constant when blank,
        /// so the mapping is always complete in the file.
        /// </summary>
        private void WriteCherwellCustomerMappingToXml(XmlDocument xmlDoc, CherwellCustomerMapping customerMapping, XmlNode node)
        {
            var customerMappingNode = XmlHelper.CheckAndCreateNode(xmlDoc, node, "customerMapping");
            XmlHelper.CheckAndCreateNode(xmlDoc, customerMappingNode, "templateName").InnerText =
                string.IsNullOrWhiteSpace(customerMapping.TemplateName) ? DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_TEMPLATE_NAME : customerMapping.TemplateName;

            XmlHelper.CheckAndCreateNode(xmlDoc, customerMappingNode, "fieldName").InnerText =
                string.IsNullOrWhiteSpace(customerMapping.FieldName) ? DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_FIELD_NAME : customerMapping.FieldName;

            XmlHelper.CheckAndCreateNode(xmlDoc, customerMappingNode, "fieldValue").InnerText =
                string.IsNullOrWhiteSpace(customerMapping.FieldValue) ? DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_FIELD_VALUE : customerMapping.FieldValue;
        }


        /// <summary>
        /// url is always written; tableName is added only when non-blank, and the Jira writer
        /// passes null, so Jira never gets one.
        /// </summary>
        private void WriteAttachmentUploadToXml(XmlDocument xmlDoc, string url, string tableName, XmlElement connectionNode)
        {
            var attachmentUploadRequest = XmlHelper.CheckAndCreateNode(xmlDoc, connectionNode, "attachmentUploadRequest");
            XmlHelper.CheckAndCreateNode(xmlDoc, attachmentUploadRequest, "url").InnerText = url;

            if (!string.IsNullOrWhiteSpace(tableName))
            {
                XmlHelper.CheckAndCreateNode(xmlDoc, attachmentUploadRequest, "tableName").InnerText = tableName;
            }
        }

        /// <summary>
        /// When both username and password are blank, no login element is created at all. Otherwise
        /// the element is keyed by the lower-cased login type, for example "basic" for a type named
        /// Basic.
        /// </summary>
        private void WriteLoginToXml(XmlDocument xmlDoc, LoginSetting loginSettings, XmlNode parentNode)
        {
            if (string.IsNullOrWhiteSpace(loginSettings.Password) && string.IsNullOrWhiteSpace(loginSettings.Username))
            {
                return;
            }

            var login = XmlHelper.CheckAndCreateNode(xmlDoc, parentNode, "login", "type", loginSettings.LoginType.ToString().ToLower());
            WriteCredentialsToXml(xmlDoc, loginSettings, login);
        }

        private void WriteCherwellLoginToXml(XmlDocument xmlDoc, CherwellLoginSetting loginSettings, XmlNode cherwellNode)
        {
            // Always creates the login element, then adds authenticationMode and clientId after
            // the credentials, whatever the credentials contain.
            var login = XmlHelper.CheckAndCreateNode(xmlDoc, cherwellNode, "login", "type", loginSettings.LoginType.ToString().ToLower());
            WriteCredentialsToXml(xmlDoc, loginSettings, login);

            XmlHelper.CheckAndCreateNode(xmlDoc, login, "authenticationMode").InnerText = loginSettings.AuthenticationMode.ToString();
            XmlHelper.CheckAndCreateNode(xmlDoc, login, "clientId").InnerText = loginSettings.ClientId;
        }

        /// <summary>
        /// Writes each credential child on its own condition, so a login can hold only a userName,
        /// only a password, both or neither.
        /// </summary>
        private static void WriteCredentialsToXml(XmlDocument xmlDoc, LoginSetting loginSettings, XmlNode loginNode)
        {
            if (!string.IsNullOrWhiteSpace(loginSettings.Username))
            {
                XmlHelper.CheckAndCreateNode(xmlDoc, loginNode, "userName").InnerText = loginSettings.Username;
            }

            if (!string.IsNullOrWhiteSpace(loginSettings.Password))
            {
                XmlHelper.CheckAndCreateNode(xmlDoc, loginNode, "password").InnerText = loginSettings.Password;
            }
        }

        /// <summary>
        /// type, url, authenticationType and useSecureAuthentication are always written; domain,
        /// userName, password and port appear only when set.
        /// </summary>
        private void WriteSmtpConnectionSettingToXml(XmlDocument xmlDoc, XmlNode connectionsNode, SmtpConnectionSetting smtpSetting)
        {
            var smtp = XmlHelper.CheckAndCreateNode(xmlDoc, connectionsNode, "connection", "name", smtpSetting.Name);

            XmlHelper.CheckAndSetAttribute(xmlDoc, smtp, "type", smtpSetting.Type.ToString());
            XmlHelper.CheckAndCreateNode(xmlDoc, smtp, "url").InnerText = smtpSetting.Url;
            XmlHelper.CheckAndCreateNode(xmlDoc, smtp, "authenticationType").InnerText = smtpSetting.AuthenticationType.ToString();

            if (!string.IsNullOrWhiteSpace(smtpSetting.Domain))
            {
                XmlHelper.CheckAndCreateNode(xmlDoc, smtp, "domain").InnerText = smtpSetting.Domain;
            }

            if (!string.IsNullOrWhiteSpace(smtpSetting.Username))
            {
                XmlHelper.CheckAndCreateNode(xmlDoc, smtp, "userName").InnerText = smtpSetting.Username;
            }

            if (!string.IsNullOrWhiteSpace(smtpSetting.Password))
            {
                XmlHelper.CheckAndCreateNode(xmlDoc, smtp, "password").InnerText = smtpSetting.Password;
            }

            // port appears only when an alternative port is set, for example 587 becomes "587".
            // Without one, no port element is written.
            if (smtpSetting.AlternativePort.HasValue)
            {
                XmlHelper.CheckAndCreateNode(xmlDoc, smtp, "port").InnerText = smtpSetting.AlternativePort.ToString();
            }

            XmlHelper.CheckAndCreateNode(xmlDoc, smtp, "useSecureAuthentication").InnerText = smtpSetting.UseSecureAuthentication.ToString();
        }

        /// <summary>
        /// Adds one emailRecipient element per recipient, with a sendType attribute and the address
        /// as text.
        /// </summary>
        private static void WriteEmailRecipient(XmlDocument xmlDoc, NotifyPropertyChangedObservableCollection<EmailRecipient> emailRecipients, XmlNode parentNode)
        {
            if (emailRecipients == null || !emailRecipients.Any())
            {
                return;
            }

            var emailRecipientsNode = XmlHelper.CheckAndCreateNode(xmlDoc, parentNode, "emailRecipients");

            foreach (var emailRecipient in emailRecipients)
            {
                // Goes through CreateNode rather than the keyed CheckAndCreateNode used elsewhere,
                // with sendType as the attribute and the address set as text afterwards.
                var emailRecipientNode = XmlHelper.CreateNode(xmlDoc, emailRecipientsNode, "emailRecipient", "sendType", emailRecipient.SendType.ToString());
                emailRecipientNode.InnerText = emailRecipient.Email;
            }
        }
    }
}
