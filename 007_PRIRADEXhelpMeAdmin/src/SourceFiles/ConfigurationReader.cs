/*
 * Reads a configuration XML file as text and turns it into a Configuration object, collecting most
 * problems as NodeErrorInfo entries in WrongNodes instead of throwing. LoadData must run first,
 * because the version properties, VerifyConfiguration, GetCurrentlyUsedCertificateId and both load
 * methods read the text it stores. LoadConfiguration decrypts the document when needed, upgrades
 * it step by step through gzip-compressed XSLT stylesheets embedded in the assembly, then parses
 * every section. LoadOldConfiguration parses legacy files directly and turns their input fields
 * and categories into HTML form items. Parsing shares static name and id sets on several view
 * models, so connections are read before deliveries, and distribution profiles before form fields.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Xsl;
using PRIRADEX.helpMe.Admin.Data.Configuration;
using PRIRADEX.helpMe.Admin.Extensions;
using PRIRADEX.helpMe.Admin.Models;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Cherwell;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.Jira;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.ServiceNow;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.SMTP;
using PRIRADEX.helpMe.Admin.Models.ConnectionSettings.TopDesk;
using PRIRADEX.helpMe.Admin.Models.HtmlCreateSupportCaseModel;
using PRIRADEX.helpMe.Admin.Properties;
using PRIRADEX.helpMe.Admin.Security;
using PRIRADEX.helpMe.Admin.Types;
using PRIRADEX.helpMe.Admin.ViewModels;
using JetBrains.Annotations;
using Newtonsoft.Json.Linq;

namespace PRIRADEX.helpMe.Admin.SourceFiles
{
	/// <summary>
	/// One instance serves one file path and caches the raw text and the version answers.
	/// WrongNodes is replaced at the start of each parse, so read it after the load call that
	/// produced it.
	/// </summary>
	public class ConfigurationReader
	{
		#region Fields

		/// <summary>
		/// Legacy delivery and connection name that ParseToDeliveryType maps to ServiceNow,
		/// compared without regard to case.
		/// </summary>
		private const string Rest = "rest";

		private readonly string _configurationFilePath;
		/// <summary>
		/// Cache for Version, filled on first access from the raw text and never cleared
		/// afterwards.
		/// </summary>
		private System.Version _version;
		/// <summary>
		/// Null until first asked, then holds the comparison result for the rest of the instance's
		/// life.
		/// </summary>
		private bool? _isOldConfiguration;
		/// <summary>
		/// Set to true when UpdateIfRequired runs an upgrade or when LoadOldConfiguration is
		/// called; it can also be set from outside through IsUpdated.
		/// </summary>
		private bool _isUpdated;
		/// <summary>
		/// Null until first asked, then cached like _isOldConfiguration.
		/// </summary>
		private bool? _requiresUpdate;
		/// <summary>
		/// Raw file text stored by LoadData; the methods that parse or search it expect LoadData to
		/// have run first.
		/// </summary>
		private string _configurationData;

		#endregion

		/// <summary>
		/// Only stores the path; no file access happens until LoadData is called.
		/// </summary>
		public ConfigurationReader(string configurationFilePath)
		{
			_configurationFilePath = configurationFilePath;
		}

		#region Properties

		public System.Version Version
		{
			// Parsed from the line in the raw text that starts with <configuration; it throws when
			// that line has no version attribute.
			get
			{
				if (_version == null)
				{
					_version = GetConfigurationFileVersion();
				}

				return _version;
			}
		}

		/// <summary>
		/// True when the file predates FirstAdminVersion. Such files name their connections by
		/// delivery type and use deliveryType elements instead of delivery elements, and several
		/// parsers below branch on this flag.
		/// </summary>
		public bool IsOldConfiguration
		{
			get
			{
				if (!_isOldConfiguration.HasValue)
				{
					var result = Version.CompareWith(ConfigurationXmlFileVersionHistory.FirstAdminVersion);
					_isOldConfiguration = result == VersionComparison.LessThan;
				}

				return _isOldConfiguration.Value;
			}
		}

		/// <summary>
		/// True when the file version is below the latest version in the version history, meaning
		/// LoadConfiguration will apply stylesheets. The answer is cached, while UpdateIfRequired
		/// compares afresh each time.
		/// </summary>
		public bool RequiresUpdate
		{
			get
			{
				if (!_requiresUpdate.HasValue)
				{
					var result = Version.CompareWith(ConfigurationXmlFileVersionHistory.Instance.LatestVersion);
					_requiresUpdate = result == VersionComparison.LessThan;
				}

				return _requiresUpdate.Value;
			}
		}

		public bool IsUpdated
		{
			get => _isUpdated;
			set => _isUpdated = value;
		}

		/// <summary>
		/// Problems found while parsing. Each parse replaces the list, so entries from an earlier
		/// load are dropped.
		/// </summary>
		public List<NodeErrorInfo> WrongNodes { get; private set; } = new List<NodeErrorInfo>();

		#endregion

		/// <summary>
		/// Upgrades the document by applying one stylesheet per version step, starting after the
		/// version stored in the document and going up to the latest. Each step's output becomes
		/// the input of the next, so a stylesheet can rely on the shape the previous one produced.
		/// </summary>
		private XDocument UpdateIfRequired([NotNull]XDocument xmlDoc)
		{
			// This first check uses the version read from the raw text. Files already at or above
			// the latest version are returned untouched.
			if (this.Version.CompareWith(ConfigurationXmlFileVersionHistory.Instance.LatestVersion) !=
				VersionComparison.LessThan)
			{
				return xmlDoc;
			}

			// The instance is marked as updated before any transform runs, so the flag is set even
			// if a stylesheet later throws.
			_isUpdated = true;
			// The second version comes from the version attribute of the decrypted document. If
			// that attribute is missing, the null string makes the Version constructor throw.
			var version = new System.Version(GetCurrentDataSourceVersion(xmlDoc));

			if (version.CompareWith(ConfigurationXmlFileVersionHistory.Instance.LatestVersion) ==
				VersionComparison.LessThan)
			{
				var helper = new ConfigurationXmlTransformationHelper();
				var arguments = new XsltArgumentList();
				// Stylesheets reach the helper through this namespace URI, so it must match the
				// URI each embedded stylesheet declares for its extension calls.
				arguments.AddExtensionObject("urn:priradex.helpme.helper", helper);

				// The loop starts from NextVersion of the document's version and keeps advancing
				// until NextVersion returns null. One stylesheet is applied per version it yields.
				for (var updateIterator = ConfigurationXmlFileVersionHistory.Instance.NextVersion(version);
					updateIterator != null;
					updateIterator = ConfigurationXmlFileVersionHistory.Instance.NextVersion(updateIterator))
				{
					var transformedXmlDoc = new XDocument();
					using (var xmlTransformation = transformedXmlDoc.CreateWriter())
					{
						var xslt = new XslCompiledTransform();
						var assembly = Assembly.GetExecutingAssembly();
						// The build number is appended only when it is above zero. Version 4.2.0
						// loads resource v4.2.xslt.gz, while 4.2.1 loads v4.2.1.xslt.gz.
						var subversion = updateIterator.Build > 0 ? $".{updateIterator.Build}" : string.Empty;
						var resourceName = $"PRIRADEX.helpMe.Admin.Data.Configuration.Versions.v{updateIterator.Major}.{updateIterator.Minor}{subversion}.xslt.gz";

						// Returns null when no resource has this name. The GZipStream constructor
						// then throws, and the catch below reports the missing stylesheet by its
						// resource name.
						var resourceStream = assembly.GetManifestResourceStream(resourceName);

						try
						{
							using (var gzStream =
								new GZipStream(resourceStream, CompressionMode.Decompress))
							using (var xsltStreamReader = XmlReader.Create(gzStream))
							{
								xslt.Load(xsltStreamReader);
							}
						}
						catch (Exception ex)
						{
							throw new Exception(
								string.Format(Resources.ErrorMessageStylesheetNotFound, resourceName), ex);
						}

						try
						{
							// Reads from the current document and writes into transformedXmlDoc
							// through the writer opened above. A runtime error in the stylesheet
							// is wrapped with the resource name, so the failing step can be
							// identified.
							xslt.Transform(xmlDoc.CreateReader(), arguments, xmlTransformation);
						}
						catch (Exception ex)
						{
							throw new Exception(
								string.Format(Resources.ErrorMessageTransformationFailed, resourceName), ex);
						}
					}

					// The working document is replaced only after the writer is disposed, which
					// commits the transformed output into transformedXmlDoc.
					xmlDoc = transformedXmlDoc;
				}
			}

			return xmlDoc;
		}

		/// <summary>
		/// Returns the version attribute of the root configuration element, or null when the root
		/// has another name or lacks the attribute.
		/// </summary>
		private static string GetCurrentDataSourceVersion(XContainer xmlDoc)
		{
			return xmlDoc.Elements("configuration")
				.Attributes("version")
				.FirstOrDefault()?.Value;
		}

		/// <summary>
		/// Load path for current-format files: parse, decrypt, upgrade, then read each section. The
		/// certificates are passed to decryption.
		/// </summary>
		internal Configuration LoadConfiguration([NotNull] CertificatePairCollection certificates)
		{
			// PreserveWhitespace keeps text nodes as they appear in the file, so decryption and
			// the stylesheets see the stored text unchanged.
			var xmlDoc = XDocument.Parse(_configurationData, LoadOptions.PreserveWhitespace);

			// The returned option records how the file was encrypted and is handed on unchanged to
			// the Configuration constructor.
			var usedEncryptionOption = XmlSecurity.DecryptXmlIfNecessary(xmlDoc, certificates);

			// Decryption must come first; otherwise the stylesheets would be applied to encrypted
			// content instead of the plain elements.
			xmlDoc = UpdateIfRequired(xmlDoc);

			// The section parsers query with XPath on XmlDocument, so the LINQ document is copied
			// into one through a reader.
			var document = new XmlDocument();
			using (var xmlReader = xmlDoc.CreateReader())
			{
				document.Load(xmlReader);
			}

			return ParseXmlDocumentToConfiguration(document, usedEncryptionOption);
		}

		/// <summary>
		/// Load path for files older than FirstAdminVersion. It applies no decryption and no
		/// stylesheet upgrade, and it always marks the instance as updated.
		/// </summary>
		internal Configuration LoadOldConfiguration()
		{
			_isUpdated = true;
			var xmlDoc = XDocument.Parse(_configurationData, LoadOptions.PreserveWhitespace);

			var document = new XmlDocument();
			using (var xmlReader = xmlDoc.CreateReader())
			{
				document.Load(xmlReader);
			}

			// The list is cleared here and again inside ParseXmlDocumentToConfiguration. The
			// conversion steps below then append to that same list.
			WrongNodes = new List<NodeErrorInfo>();
			var config = ParseXmlDocumentToConfiguration(document, EncryptionOption.None);

			// If the file already carries formularFields items, it is returned as parsed, and none
			// of the conversions below run.
			var htmlItems = config.HtmlSupportCase.HtmlItems;
			if (htmlItems.Any())
			{
				return config;
			}

			// The final form holds one textbox per legacy input field, then the category dropdown
			// if categories exist, then the subject textbox and the description textarea.
			ConvertInputFieldsToNewConfiguration(document, config);

			var categoryCollection = GetCategoriesFromXml(document);
			if (categoryCollection != null)
			{
				ConvertCategoriesToNewConfiguration(categoryCollection, config);
			}

			// Subject and description are always appended with caption placeholders. Each is
			// mandatory unless its controlSettings entry marks it optional, and the textarea gets
			// 6 rows without autogrow.
			htmlItems.Add(new HtmlTextbox("subject", "{%String.Issue.IssueSubject%}", null, null,
				GetIsMandatoryForControlSetting(document, "subject")));
			htmlItems.Add(new HtmlTextarea("description", "{%String.Issue.IssueDescription%}", null, null,
				GetIsMandatoryForControlSetting(document, "description"), 6, false));

			return config;
		}

		/// <summary>
		/// Reads every section and passes the results to the Configuration constructor. Each getter
		/// reports its own problems to WrongNodes and falls back to a default, so one bad section
		/// does not stop the others, although several getters stop at their first bad entry.
		/// </summary>
		private Configuration ParseXmlDocumentToConfiguration(
			[NotNull]XmlDocument xmlDoc,
			[NotNull] EncryptionOption usedEncryptionOption)
		{
			// Static id sets are reset before parsing. The connection and profile getters below
			// then refill their own sets.
			ViewModel.ResetUsedIds();
			WrongNodes = new List<NodeErrorInfo>();

			// Must run before GetDeliveryFromXml and GetDistributionProfiles, which accept a
			// connection name only if this call registered it in
			// ConnectionSettingsViewModel.UsedNames.
			var connectionSettings = GetConnectionSettingsFromXml(xmlDoc);
			// GetCustomContentFromXml returns null only after an exception; that null is replaced
			// here with empty default content.
			var customContent = (GetCustomContentFromXml(xmlDoc)) ??
				new CustomContent(BrowserType.Default, new NotifyPropertyChangedObservableCollection<CustomReplacement>());

			// Missing or unrecognised values fall back per setting: direct screenshots default to
			// Yes, service portal screenshots to Ask, and the browser engine to IE11.
			var supportCaseDirectScreenshotSetting = GetGeneralSettingFromXml(xmlDoc, "SupportCase.CreateScreenshot.Direct")
				.ToEnumOrDefault<AutomaticScreenshotCreationBehaviour>(AutomaticScreenshotCreationBehaviour.Yes);
			var supportCaseServicePortalScreenshotSetting = GetGeneralSettingFromXml(xmlDoc, "SupportCase.CreateScreenshot.ServicePortal")
				.ToEnumOrDefault<AutomaticScreenshotCreationBehaviour>(AutomaticScreenshotCreationBehaviour.Ask);
			var browserEngine = GetGeneralSettingFromXml(xmlDoc, "Application.IntegratedBrowser.Engine")
				.ToEnumOrDefault(BrowserEngine.IE11);
			// Defaults to true when the setting is absent, but a present value that does not parse
			// yields false (see GetGeneralSettingAsBoolFromXml).
			bool showOutlookNotRunningWarning = GetGeneralSettingAsBoolFromXml(xmlDoc, "SupportCase.MAPI.ShowOutlookNotRunningWarning", true);
			var showServicePortalInTrayMenu = GetTrayMenuItemSettingFromXml(xmlDoc, "ShowServicePortal");
			var createSupportCaseInTrayMenu = GetTrayMenuItemSettingFromXml(xmlDoc, "CreateSupportCase");
			var alternativeSenderAddress = GetInnerTextFromNode(xmlDoc, "alternativeSenderAddress");
			var emailContentTemplatePath = GetInnerTextFromNode(xmlDoc, "emailContentTemplatePath");
			var emailSubjectTemplate = GetInnerTextFromNode(xmlDoc, "emailSubjectTemplate");
			var senderAddressTemplate = GetInnerTextFromNode(xmlDoc, "senderAddressTemplate");
			var sendCopyToSender = GetGeneralSettingAsBoolFromXml(xmlDoc, "sendCopyToSender", false);
			var emailRecipient = GetEmailRecipientFromXml(xmlDoc);
			var syncInterval = GetSyncIntervalFromXml(xmlDoc);
			var collectedValues = GetCollectedValuesFromXml(xmlDoc);
			var delivery = GetDeliveryFromXml(xmlDoc);
			var showSupportMessageHotKey = GetHotKeyFromXml(xmlDoc, "generateSupportMessage");
			var servicePortalReplacementsWindowSetting = GetWindowSettingFromXml(
				xmlDoc, "ServicePortalIntegratedBrowser", DefaultValues.WINDOW_SETTING_HEIGHT_SERVICE_PORTAL_INTEGRATED,
				DefaultValues.WINDOW_SETTING_WIDTH_SERVICE_PORTAL_INTEGRATED);
			var servicePortalWindowSetting = GetWindowSettingFromXml(xmlDoc, "ServicePortal",
				DefaultValues.WINDOW_SETTING_HEIGHT_SERVICE_PORTAL, DefaultValues.WINDOW_SETTING_WIDTH_SERVICE_PORTAL);
			var supportCaseWindowSetting = GetWindowSettingFromXml(xmlDoc, "SupportCase",
				DefaultValues.WINDOW_SETTING_HEIGHT_SUPPORT_CASE, DefaultValues.WINDOW_SETTING_WIDTH_SUPPORT_CASE);
			// Must run before GetHtmlSupportCaseFromXml. Dropdown items may name a distribution
			// profile, and that name is accepted only if this call registered it in
			// DistributionProfilesViewModel.UsedIds.
			var distributionProfiles = GetDistributionProfiles(xmlDoc);
			var htmlSupportCase = GetHtmlSupportCaseFromXml(xmlDoc);
			var lastRestart = GetLastRestartFromXml(xmlDoc);
			var azureActiveDirectorySettings = GetAzureActiveDirectorySettings(xmlDoc);
			var licenceInfo = GetLicenceInfoFromXml(xmlDoc);

			// The arguments are positional, and several neighbouring ones share a type, such as
			// the template strings and the booleans. Swapping two of them would still compile but
			// would mix up settings.
			return new Configuration(
				delivery, emailRecipient, alternativeSenderAddress, syncInterval,
				showSupportMessageHotKey, supportCaseWindowSetting, servicePortalWindowSetting,
				servicePortalReplacementsWindowSetting, supportCaseServicePortalScreenshotSetting,
				supportCaseDirectScreenshotSetting, browserEngine,
				createSupportCaseInTrayMenu, showServicePortalInTrayMenu, collectedValues,
				customContent, htmlSupportCase, distributionProfiles,
				showOutlookNotRunningWarning,
				emailContentTemplatePath, senderAddressTemplate,
				emailSubjectTemplate,
				sendCopyToSender, lastRestart, usedEncryptionOption, null,
				connectionSettings, licenceInfo, azureActiveDirectorySettings);
		}

		/// <summary>
		/// Reads the whole file as UTF-8 into the cached text. The version caches are not cleared,
		/// so calling this again on a changed file keeps the old version answers.
		/// </summary>
		internal void LoadData()
		{
			using (StreamReader sRdr =
				new StreamReader(_configurationFilePath, Encoding.UTF8))
			{
				this._configurationData = sRdr.ReadToEnd();
			}
		}

		/// <summary>
		/// Passes the raw file text, not a parsed or upgraded document, to XmlSecurity.VerifyXml
		/// together with the certificates.
		/// </summary>
		internal void VerifyConfiguration([NotNull]CertificatePairCollection certificates)
		{
			XmlSecurity.VerifyXml(_configurationData, certificates);
		}

		internal Guid? GetCurrentlyUsedCertificateId()
		{
			// Takes the first certificate="…" attribute anywhere in the raw text, whatever element
			// holds it. A value that is not a GUID makes Guid.Parse throw, and text with no such
			// attribute returns null.
			Regex regex = new Regex("certificate=\"(?<certificate>.+?)\"");
			var match = regex.Match(_configurationData);
			if (match.Success)
			{
				return Guid.Parse(match.Groups["certificate"].Value);
			}

			return null;
		}

		private System.Version GetConfigurationFileVersion()
		{
			// Multiline makes ^ match at every line start, so the root element may follow an XML
			// declaration on an earlier line. The greedy .* before version picks the last version
			// attribute on that line.
			var regex = new Regex("^<configuration.*version=\"(.+?)\".*$", RegexOptions.Multiline);
			var match = regex.Match(_configurationData);

			if (!match.Success)
			{
				throw new Exception(Resources.ErrorMessageCantFindVersion);
			}

			// The Version constructor throws on text that is not a dotted number with at least two
			// parts, for example "3" or "3.x".
			return new System.Version(match.Groups[1].Value);
		}

		/// <summary>
		/// Turns legacy categories into one dropdown with the id Category, captioned with the
		/// collection's display name, and appends it to the form.
		/// </summary>
		private static void ConvertCategoriesToNewConfiguration(
			CategoryCollection categoryCollection, Configuration config)
		{
			var categoriesHtmlDropdown = ParseCategories(categoryCollection, config);

			var comboBox = new HtmlDropdown("Category", categoryCollection.DisplayName, null, null,
				categoryCollection.IsOptional.GenerateValidators(), categoriesHtmlDropdown);
			config.HtmlSupportCase.HtmlItems.Add(comboBox);
		}

		/// <summary>
		/// Each category becomes a dropdown item that takes its value and label from the category.
		/// A category with subcategories carries a nested Subcategory dropdown, without validators,
		/// as its only field. Profiles are looked up or created for each item, so this call can add
		/// distribution profiles to config.
		/// </summary>
		private static NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> ParseCategories(
			CategoryCollection categoryCollection, Configuration config)
		{
			var items = new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem>();

			foreach (var category in categoryCollection.Categories)
			{
				var distributionProfile = GetMatchingDistributionProfile(config, category.EmailRecipients, category.DeliveryType);

				if (category.Subcategories.Any())
				{
					var subcategoriesHtmlDropdownItems = GetSubcategoryDropdownItems(config, category.Subcategories);

					var subCategoriesDropdown = new HtmlDropdown("Subcategory", string.Empty, null, null, new HashSet<Validator>(), subcategoriesHtmlDropdownItems);

					items.Add(new HtmlDropdownItem(category.Value, category.DisplayName,
						new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem> { subCategoriesDropdown },
						distributionProfile?.Id, null, null));
				}
				else
				{
					items.Add(new HtmlDropdownItem(category.Value, category.DisplayName,
						new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>(),
						distributionProfile?.Id, null, null));
				}
			}

			return items;
		}

		/// <summary>
		/// Subcategories become leaf items with no fields, each linked to a matching or newly
		/// created distribution profile.
		/// </summary>
		private static NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> GetSubcategoryDropdownItems(Configuration config, IEnumerable<CategoryBase> subcategories)
		{
			var items = new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem>();

			foreach (var subcategory in subcategories)
			{
				var distributionProfile = GetMatchingDistributionProfile(config, subcategory.EmailRecipients, subcategory.DeliveryType);

				var dropdownItem = new HtmlDropdownItem(subcategory.Value, subcategory.DisplayName,
					new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>(),
					distributionProfile?.Id, null, null);

				items.Add(dropdownItem);
			}

			return items;
		}

		[CanBeNull]
		public static DistributionProfile GetMatchingDistributionProfile(Configuration config,
			NotifyPropertyChangedObservableCollection<EmailRecipient> categoryEmailRecipients, DeliveryTypes deliveryType)
		{
			// If Category has no Email Recipients and no DeliveryType we don't need to assign a new DistributionProfile
			if (deliveryType == DeliveryTypes.None && !categoryEmailRecipients.Any())
			{
				return null;
			}

			var foundDistributionProfile = config.DistributionProfiles.FirstOrDefault(distributionProfile =>
				deliveryType == distributionProfile.Delivery.Type
				// If Category has no Email Recipients and Distribution Profile they are equal
				&& ((!distributionProfile.EmailRecipients.Any() && !categoryEmailRecipients.Any())
					// otherwise we check if both collections have the same size and all Recipients With its sending type are equal
					|| (distributionProfile.EmailRecipients.Count == categoryEmailRecipients.Count
						&& categoryEmailRecipients.All(categoryEmailRecipient =>
							distributionProfile.EmailRecipients.Any(
								distributionProfileEmailRecipient =>
									distributionProfileEmailRecipient.Equals(categoryEmailRecipient))))));

			if (foundDistributionProfile != null)
			{
				return foundDistributionProfile;
			}

			// if no matching DistributionProfil exists we create a new one
			var profileName = IdHelper.GenerateUnusedId("CategoryProfil", DistributionProfilesViewModel.UsedIds);

			// The new profile is created with the delivery type the category asked for and the
			// connection of that type, and the recipients are copied.
			foundDistributionProfile = new DistributionProfile(profileName, new Delivery(deliveryType, config.ConnectionSettings.FirstOrDefault(c => c.Type == deliveryType)?.Name), null, null, false, (NotifyPropertyChangedObservableCollection<EmailRecipient>)categoryEmailRecipients.Clone());
			// Registering the id keeps the next generated id from colliding with this one.
			DistributionProfilesViewModel.UsedIds.Add(profileName);

			// The new profile becomes a candidate for later categories, so categories with
			// identical delivery and recipients share one profile.
			config.DistributionProfiles.Add(foundDistributionProfile);

			return foundDistributionProfile;
		}

		/// <summary>
		/// Adds one textbox per legacy inputField element, using displayName as both its id and its
		/// caption.
		/// </summary>
		private void ConvertInputFieldsToNewConfiguration(
			XmlDocument xmlDoc, Configuration config)
		{
			var appSettings = xmlDoc.SelectSingleNode("configuration/applicationSettings");
			var inputFields = appSettings.SelectNodes("inputField");

			foreach (XmlNode inputField in inputFields)
			{
				var attributes = inputField.Attributes;
				var itemName = attributes?["displayName"]?.Value;
				// A missing displayName records an error and ends the conversion. Textboxes
				// already added for earlier fields stay in the form.
				if (string.IsNullOrWhiteSpace(itemName))
				{
					WrongNodes.Add(new NodeErrorInfo
					{
						Path = inputField.FindXPath(),
						ErrorMessage = nameof(Resources.LoadErrorMissingInputFieldDisplayName)
					});

					// Cancel loading
					return;
				}

				var isOptional = false;
				var inputFieldAttr = attributes["isOptional"]?.Value;
				if (!string.IsNullOrWhiteSpace(inputFieldAttr))
				{
					// bool.TryParse ignores case and writes false on failure, so only "true" in
					// any casing makes the field optional; "yes" keeps it mandatory.
					bool.TryParse(inputFieldAttr, out isOptional);
				}

				var validators = new HashSet<Validator>();
				if (!isOptional)
				{
					validators.Add(Validator.NotEmpty);
				}

				config.HtmlSupportCase.HtmlItems.Add(new HtmlTextbox(itemName, itemName, null, null, validators));
			}
		}

		/// <summary>
		/// Returns NotEmpty unless controlSettings holds a control with this id whose isOptional
		/// parses to true. A missing section, control or attribute keeps the field mandatory.
		/// </summary>
		private HashSet<Validator> GetIsMandatoryForControlSetting(XmlDocument xmlDoc, string id)
		{
			var validators = new HashSet<Validator> { Validator.NotEmpty };

			if (!(xmlDoc.SelectSingleNode("configuration/applicationSettings/controlSettings") is XmlNode controlSettingsNode))
			{
				return validators;
			}

			if (!(controlSettingsNode.SelectSingleNode($"control[@id='{id}']") is XmlNode controlSetting))
			{
				return validators;
			}

			if (bool.TryParse(controlSetting.Attributes?["isOptional"]?.Value, out var isOptional) && isOptional)
			{
				validators.Clear();
			}

			return validators;
		}

		/// <summary>
		/// Maps the legacy name rest to ServiceNow. Any other text goes through ToEnumOrDefault,
		/// with None as the fallback.
		/// </summary>
		private static DeliveryTypes ParseToDeliveryType(string setting)
		{
			if (string.Equals(setting, Rest, StringComparison.OrdinalIgnoreCase))
			{
				return DeliveryTypes.ServiceNow;
			}

			return setting.ToEnumOrDefault(DeliveryTypes.None);
		}

		/// <summary>
		/// Returns null when the element is absent and an empty string when it is present but
		/// empty, so callers can tell the two cases apart.
		/// </summary>
		public static string GetInnerTextFromNode(XmlDocument xmlDoc, string nodePath)
		{
			var node = xmlDoc.SelectSingleNode($"configuration/applicationSettings/{nodePath}");
			return node?.InnerText;
		}

		/// <summary>
		/// Reads each child element that has attributes as one recipient: the element text is the
		/// address, and sendType defaults to To. Children without attributes, including whitespace
		/// and text nodes, are skipped, and a recipient equal to one already read is dropped.
		/// </summary>
		private static NotifyPropertyChangedObservableCollection<EmailRecipient> ParseEmailRecipients(XmlNode emailRecipientsNode)
		{
			// emailRecipients can be empty, but can not be null
			var emailRecipients = new NotifyPropertyChangedObservableCollection<EmailRecipient>();

			// emailRecipients can be empty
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

				var address = node.InnerText;
				var type = attributes["sendType"]?.Value.ToEnumOrDefault(SendingType.To) ??
						   SendingType.To;

				var emailRecipient = new EmailRecipient(type, address);
				if (!emailRecipients.Any(x => x.Equals(emailRecipient)))
				{
					emailRecipients.Add(emailRecipient);
				}
			}

			return emailRecipients;
		}

		/// <summary>
		/// Parses the formularFields element, whose text is a JSON array of form item objects. Any
		/// exception from the JSON or from the item parsers is recorded and leaves an empty form,
		/// so one bad item discards the whole list.
		/// </summary>
		private HtmlSupportCase GetHtmlSupportCaseFromXml(
			[NotNull] XmlDocument xmlDoc)
		{
			try
			{
				XmlNode formularFields = xmlDoc.SelectSingleNode("configuration/applicationSettings/formularFields");

				if (formularFields == null)
				{
					return new HtmlSupportCase(new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>());
				}

				var config = JArray.Parse(formularFields.InnerText);
				var htmlSupportCase = new HtmlSupportCase(new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>());

				if (config == null)
				{
					return htmlSupportCase;
				}

				foreach (JObject item in config.Children<JObject>())
				{
					htmlSupportCase.HtmlItems?.Add(ParseJsonToHtmlSupportCase(item));
				}

				return htmlSupportCase;
			}
			catch (Exception ex)
			{
				WrongNodes.Add(new NodeErrorInfo
				{
					Path = "configuration/applicationSettings/formularFields",
					ErrorMessage = nameof(Resources.LoadErrorParseFormularFields),
					Exception = ex,
					ErrorId = "5723"
				});

				return new HtmlSupportCase(new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>());
			}
		}

		[CanBeNull]
		private static Validator? ParseToValidatorEnum([NotNull]string validatorKey)
		{
			if (!validatorKey.TryParseValidatorString(out var validator))
			{
				return null;
			}

			return validator;
		}

		/// <summary>
		/// Unknown validator names are skipped without an error entry, and the HashSet drops
		/// repeated names.
		/// </summary>
		private HashSet<Validator> GetValidatorsList([NotNull] JArray validatorArray)
		{
			var validatorsList = new HashSet<Validator>();

			foreach (var validator in validatorArray)
			{
				var parsedValidator = ParseToValidatorEnum(validator.Value<string>());
				if (parsedValidator.HasValue)
				{
					validatorsList.Add(parsedValidator.Value);
				}
			}

			return validatorsList;
		}

		/// <summary>
		/// Re-parses the property's value as a JSON array. A value that is not an array throws, and
		/// GetHtmlSupportCaseFromXml catches the exception when the call comes from there.
		/// </summary>
		private HashSet<Validator> GetValidatorsList([NotNull]
			KeyValuePair<string, JToken> property)
		{
			var validatorArray = JArray.Parse(property.Value.ToString());

			return GetValidatorsList(validatorArray);
		}

		/// <summary>
		/// Dispatches on the item's type key, compared without regard to case; an unknown type
		/// throws. An object without a type key yields null.
		/// </summary>
		private BaseHtmlItem ParseJsonToHtmlSupportCase(JObject item)
		{
			BaseHtmlItem parsedItem = null;
			foreach (var element in item)
			{
				if (element.Key != "type")
				{
					continue;
				}

				string val = (string)element.Value;

				switch (val.ToLower())
				{
					case "dropdown":
						parsedItem = ParseDropDown(item);
						break;

					case "textbox":
						parsedItem = ParseTextBox(item);
						break;

					case "textarea":
						parsedItem = ParseTextArea(item);
						break;

					default:
						throw new ArgumentException(string.Format(Resources.ErrorMessageInvalidHtmlField, val));
				}
			}
			return parsedItem;
		}

		/// <summary>
		/// Keys are matched without regard to case, and unknown keys are ignored. rows defaults to
		/// 6 and autogrow to false, and defaultValue is taken with ToString, so a JSON number
		/// becomes its text.
		/// </summary>
		private BaseHtmlItem ParseTextArea([NotNull] JObject item)
		{
			string id = null;
			string caption = null;
			string defaultText = null;
			string description = null;
			var validators = new HashSet<Validator>();
			var rows = 6;
			var autogrow = false;

			foreach (var element in item)
			{
				switch (element.Key.ToLower())
				{
					case "id":
						id = (string)element.Value;
						break;
					case "caption":
						caption = (string)element.Value;
						break;
					case "validators":
						validators = GetValidatorsList(element);
						break;
					case "rows":
						// The int cast on the token throws when rows is not a number, which ends
						// the whole form load through the catch in GetHtmlSupportCaseFromXml.
						rows = (int)element.Value;
						break;
					case "defaultvalue":
						defaultText = element.Value.ToString();
						break;
					case "autogrow":
						autogrow = (bool)element.Value;
						break;
					case "description":
						description = (string)element.Value;
						break;
				}
			}

			return new HtmlTextarea(id, caption, defaultText, description, validators, rows, autogrow);
		}

		/// <summary>
		/// Key handling matches ParseTextArea, without rows and autogrow.
		/// </summary>
		private BaseHtmlItem ParseTextBox([NotNull]JObject item)
		{
			string id = null;
			string caption = null;
			string defaultText = null;
			string description = null;
			var validators = new HashSet<Validator>();

			foreach (var element in item)
			{
				switch (element.Key.ToLower())
				{
					case "id":
						id = (string)element.Value;
						break;
					case "caption":
						caption = (string)element.Value;
						break;
					case "validators":
						validators = GetValidatorsList(element);
						break;
					case "defaultvalue":
						defaultText = element.Value.ToString();
						break;
					case "description":
						description = (string)element.Value;
						break;
				}
			}

			return new HtmlTextbox(id, caption, defaultText, description, validators);
		}

		/// <summary>
		/// Like ParseTextBox, plus an items array parsed into dropdown entries. Without an items
		/// key, the dropdown is built with null for its entries.
		/// </summary>
		private BaseHtmlItem ParseDropDown([NotNull]JObject item)
		{
			string id = null;
			string caption = null;
			string defaultValue = null;
			string description = null;
			var validators = new HashSet<Validator>();
			NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> subItems = null;

			foreach (var element in item)
			{
				switch (element.Key.ToLower())
				{
					case "id":
						id = (string)element.Value;
						break;
					case "caption":
						caption = (string)element.Value;
						break;
					case "validators":
						validators = GetValidatorsList(element);
						break;
					case "items":
						subItems = ParseComboboxItems(JArray.Parse(element.Value.ToString()));
						break;
					case "defaultvalue":
						defaultValue = element.Value.ToString();
						break;
					case "description":
						description = (string)element.Value;
						break;
				}
			}

			return new HtmlDropdown(id, caption, defaultValue, description, validators, subItems);
		}

		/// <summary>
		/// Keys here are case-sensitive, unlike in the item parsers above. Each entry's fields
		/// array is parsed recursively with ParseJsonToHtmlSupportCase, so a nested dropdown can
		/// carry fields of its own.
		/// </summary>
		private NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem> ParseComboboxItems([NotNull]JArray items)
		{
			var parsedItems = new NotifySpecificPropertyChangedObservableCollection<HtmlDropdownItem>();
			if (items == null)
			{
				return parsedItems;
			}

			foreach (var htmlDropdownItem in items.Children<JObject>())
			{
				var fields = new NotifySpecificPropertyChangedObservableCollection<BaseHtmlItem>();
				string value = null,
					label = null,
					distributionProfileId = null,
					descriptionUrl = null,
					information = null;

				foreach (var element in htmlDropdownItem)
				{
					switch (element.Key)
					{
						case "id":
							value = (string)element.Value;
							break;
						case "caption":
							label = (string)element.Value;
							break;
						case "fields":
							var subFields = JArray.Parse(element.Value.ToString());
							if (subFields == null)
							{
								// This continue moves on to the next key of the same entry, not to
								// the next entry.
								continue;
							}

							foreach (var subField in subFields.Children<JObject>())
							{
								fields.Add(ParseJsonToHtmlSupportCase(subField));
							}
							break;
						case "distributionProfile":
							distributionProfileId = (string)element.Value;
							// An unknown profile id records an error and returns at once, so the
							// current entry and every later one are dropped.
							if (!DistributionProfilesViewModel.UsedIds.Contains(distributionProfileId))
							{
								WrongNodes.Add(new NodeErrorInfo
								{
									Path = "configuration/applicationSettings/formularFields",
									ErrorMessage = "LoadingErrorUnkownDistributionProfile"
								});

								return parsedItems;
							}
							break;
						case "description":
							descriptionUrl = (string)element.Value;
							break;
						case "information":
							information = (string)element.Value;
							break;
					}
				}

				parsedItems.Add(new HtmlDropdownItem(value, label, fields, distributionProfileId, descriptionUrl, information));
			}

			return parsedItems;
		}

		/// <summary>
		/// Parses each connection element according to its delivery type. The first rejected
		/// connection or unknown type ends parsing and returns what was read so far; an exception
		/// discards everything and returns an empty list.
		/// </summary>
		private NotifyPropertyChangedObservableCollection<BaseConnectionSetting> GetConnectionSettingsFromXml(XmlDocument xmlDoc)
		{
			try
			{
				var connectionSettings = xmlDoc.SelectSingleNode("configuration/connections");
				var connectionSettingCollection = new NotifyPropertyChangedObservableCollection<BaseConnectionSetting>();
				// A fresh name set is created for each load. TryGetConnectionName fills it, and
				// the delivery loaders check connection names against it.
				ConnectionSettingsViewModel.UsedNames = new HashSet<string>();

				if (connectionSettings == null)
				{
					return connectionSettingCollection;
				}

				foreach (XmlNode connectionNode in connectionSettings.SelectNodes("connection"))
				{
					var attributes = connectionNode.Attributes;
					var name = attributes?["name"]?.Value;

					DeliveryTypes type;
					// Old files have no type attribute, so the connection name itself is the type;
					// a connection named rest becomes ServiceNow.
					if (IsOldConfiguration)
					{
						type = ParseToDeliveryType(name);
					}
					else
					{
						// ToEnum is used here without a fallback, and any exception it throws is
						// handled by the catch below.
						type = (attributes?["type"]?.Value).ToEnum<DeliveryTypes>();
					}

					switch (type)
					{
						case DeliveryTypes.ServiceNow:
							var serviceNowConnSetting = ParseToServiceNowConnectionSetting(connectionNode);
							if (serviceNowConnSetting != null)
							{
								connectionSettingCollection.Add(serviceNowConnSetting);
							}
							else
							{
								return connectionSettingCollection;
							}

							break;

						case DeliveryTypes.SMTP:
							var smtpConnSetting = ParseToSmtpConnectionSetting(connectionNode);
							if (smtpConnSetting != null)
							{
								connectionSettingCollection.Add(smtpConnSetting);
							}
							else
							{
								return connectionSettingCollection;
							}

							break;

						case DeliveryTypes.Jira:
							var jiraConnSetting = ParseToJiraConnectionSetting(connectionNode);
							if (jiraConnSetting != null)
							{
								connectionSettingCollection.Add(jiraConnSetting);
							}
							else
							{
								return connectionSettingCollection;
							}

							break;

						case DeliveryTypes.Cherwell:
							var cherwellConnSetting = ParseToCherwellConnectionSetting(connectionNode);
							if (cherwellConnSetting != null)
							{
								connectionSettingCollection.Add(cherwellConnSetting);
							}
							else
							{
								return connectionSettingCollection;
							}

							break;

						case DeliveryTypes.TopDesk:
							var topDeskConnSetting = ParseToTopDeskConnectionSetting(connectionNode);
							if (topDeskConnSetting != null)
							{
								connectionSettingCollection.Add(topDeskConnSetting);
							}
							else
							{
								return connectionSettingCollection;
							}
							break;

						default:
							// The error path points at the name attribute when there is one, and
							// at the element otherwise.
							WrongNodes.Add(new NodeErrorInfo
							{
								Path = string.IsNullOrWhiteSpace(name)
									? connectionNode.FindXPath()
									: connectionNode.Attributes["name"].FindXPath(false),
								ErrorMessage = nameof(Resources.LoadErrorWrongConnectionType)
							});
							return connectionSettingCollection;
					}
				}

				return connectionSettingCollection;
			}
			catch (Exception ex)
			{
				this.WrongNodes.Add(new NodeErrorInfo
				{
					Path = "configuration/connections",
					ErrorMessage = nameof(Resources.LoadErrorGetConnectionSettings),
					Exception = ex,
					ErrorId = "F3FA"
				}
				);
				return new NotifyPropertyChangedObservableCollection<BaseConnectionSetting>();
			}
		}

		/// <summary>
		/// Requires a name and a baseUrl element. Login, incident, proxy and customer mapping are
		/// optional and fall back to defaults.
		/// </summary>
		private CherwellConnectionSetting ParseToCherwellConnectionSetting(XmlNode connectionNode)
		{
			if (!TryGetConnectionName(connectionNode, out var name))
			{
				return null;
			}

			var baseUrl = connectionNode?["baseUrl"]?.InnerText;
			if (string.IsNullOrWhiteSpace(baseUrl))
			{
				WrongNodes.Add(new NodeErrorInfo
				{
					Path = connectionNode.FindXPath() + "/baseUrl",
					ErrorMessage = nameof(Resources.ErrorMessageMandatoryField),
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
				BaseUrl = baseUrl,
			};
		}

		/// <summary>
		/// Only the name is checked; every other part is optional and falls back to defaults.
		/// </summary>
		private JiraConnectionSetting ParseToJiraConnectionSetting(XmlNode connectionNode)
		{
			if (!TryGetConnectionName(connectionNode, out var name))
			{
				return null;
			}

			return new JiraConnectionSetting
			{
				Name = name,
				LoginSettings = GetLoginSetting(connectionNode["login"]),
				IncidentCreationSettings = GetIncidentCreationSetting(connectionNode["incidentCreationRequest"]),
				ProxySettings = GetProxySetting(connectionNode["proxy"]),
				AttachmentUploadRequestUrl = connectionNode.SelectSingleNode("attachmentUploadRequest/url")?.InnerText,
			};
		}

		private ServiceNowConnectionSetting ParseToServiceNowConnectionSetting(XmlNode connectionNode)
		{
			if (!TryGetConnectionName(connectionNode, out var name))
			{
				return null;
			}

			return new ServiceNowConnectionSetting
			{
				Name = name,
				LoginSettings = GetLoginSetting(connectionNode["login"]),
				IncidentCreationSettings =
					GetIncidentCreationSetting(connectionNode["incidentCreationRequest"]),
				ProxySettings = GetProxySetting(connectionNode["proxy"]),
				AttachmentUploadSettings = GetAttachmentUploadSetting(connectionNode["attachmentUploadRequest"])
			};
		}

		/// <summary>
		/// Requires name, baseUrl and authenticationMethod. The name is already registered in
		/// UsedNames even when a later check rejects the connection.
		/// </summary>
		private TopDeskConnectionSetting ParseToTopDeskConnectionSetting(XmlNode connectionNode)
		{
			if (!TryGetConnectionName(connectionNode, out var name))
			{
				return null;
			}

			var baseUrl = connectionNode?["baseUrl"]?.InnerText;
			if (string.IsNullOrWhiteSpace(baseUrl))
			{
				this.WrongNodes.Add(new NodeErrorInfo
				{
					Path = connectionNode.FindXPath() + "/baseUrl",
					ErrorMessage = nameof(Resources.ErrorMessageMandatoryField),
					ErrorId = "56F8"
				});

				return null;
			}
			var authenticationMethod = connectionNode?["authenticationMethod"]?.InnerText;
			if (string.IsNullOrWhiteSpace(authenticationMethod))
			{
				this.WrongNodes.Add(new NodeErrorInfo
				{
					Path = connectionNode.FindXPath() + "/authenticationMethod",
					ErrorMessage = nameof(Resources.ErrorMessageMandatoryField),
					ErrorId = "360F"
				});

				return null;
			}

			// ToEnum is used without a fallback; an exception from it reaches the catch in
			// GetConnectionSettingsFromXml.
			var parsedAuthenticationMethod = authenticationMethod.ToEnum<TopDeskAuthenticationMethod>();

			return new TopDeskConnectionSetting
			{
				Name = name,
				ProxySettings = GetProxySetting(connectionNode["proxy"]),
				LoginSettings = GetLoginSetting(connectionNode["login"]),
				IncidentCreationSettings = GetTopDeskIncidentCreationSetting(connectionNode["incidentCreationRequest"]),
				BaseUrl = baseUrl,
				AuthenticationMethod = parsedAuthenticationMethod
			};
		}

		/// <summary>
		/// Every element except the name is optional.
		/// </summary>
		private SmtpConnectionSetting ParseToSmtpConnectionSetting(XmlNode connectionNode)
		{
			if (!TryGetConnectionName(connectionNode, out var name))
			{
				return null;
			}

			var urlNode = connectionNode["url"];
			string url = null;
			if (urlNode != null)
			{
				url = urlNode.InnerText;
			}

			var domainNode = connectionNode["domain"];
			string domain = null;
			if (domainNode != null)
			{
				domain = domainNode.InnerText;
			}

			ushort? port = null;
			var portNode = connectionNode["port"];
			// The port must fit a ushort: "587" gives 587, while "70000" or "-1" fails TryParse
			// and leaves the port null.
			if (portNode != null && ushort.TryParse(portNode.InnerText, out var portAsUshort))
			{
				port = portAsUshort;
			}

			var authenticationType = connectionNode["authenticationType"]?.InnerText.ToEnumOrDefault(SmtpAuthenticationType.Provided) ?? SmtpAuthenticationType.Provided;

			string username = null;
			string password = null;
			// Credentials are read only for Provided authentication. Other types leave username
			// and password null even when the elements exist.
			if (authenticationType == SmtpAuthenticationType.Provided)
			{
				var userNameNode = connectionNode["userName"];
				if (userNameNode != null)
				{
					username = userNameNode.InnerText;
				}

				var passwordNode = connectionNode["password"];
				if (passwordNode != null)
				{
					password = passwordNode.InnerText;
				}
			}

			bool useSecureAuthentication = true;
			var useSecureAuthenticationNode = connectionNode["useSecureAuthentication"];
			if (useSecureAuthenticationNode != null)
			{
				// An absent element keeps true, but a present one that does not parse, such as
				// "yes", sets false, because TryParse writes false on failure.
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
		/// Returns false for a blank name or a name already used, recording the reason. A
		/// connection element without a name attribute throws on .Value, and the catch in
		/// GetConnectionSettingsFromXml turns that into an empty connection list.
		/// </summary>
		private bool TryGetConnectionName(XmlNode connectionNode, out string name)
		{
			name = connectionNode.Attributes["name"].Value;

			if (string.IsNullOrWhiteSpace(name))
			{
				this.WrongNodes.Add(new NodeErrorInfo
				{
					Path = connectionNode.FindXPath(),
					ErrorMessage = nameof(Resources.LoadErrorMissingConnectionName)
				}
				);

				return false;
			}

			// This call also registers the name, so the name counts as used from here on even if
			// the caller later rejects the connection.
			var isDuplicate = IsConnectionSettingNameDuplicate(name);

			return !isDuplicate;
		}

		private bool IsConnectionSettingNameDuplicate(string name)
		{
			// "Add" returns true if an item could be added. 
			// An item can not be added if it is already in the List
			var itemAdded = ConnectionSettingsViewModel.UsedNames.Add(name);

			if (itemAdded == false)
			{
				this.WrongNodes.Add(new NodeErrorInfo
				{
					Path = $"configuration/connections/connection[@name='{name}']",
					ErrorMessage = nameof(Resources.LoadErrorSameId)
				}
				);

				return true;
			}

			return false;
		}

		/// <summary>
		/// A missing login element gives a default LoginSetting. Otherwise the type defaults to
		/// Basic, and credentials are copied when present.
		/// </summary>
		private static LoginSetting GetLoginSetting(XmlNode node)
		{
			var login = new LoginSetting();

			if (node == null)
			{
				return login;
			}

			login.LoginType = node.Attributes?["type"]?.Value.ToEnumOrDefault(LoginType.Basic) ?? LoginType.Basic;

			FillLoginSettingsCredentials(node, login);

			return login;
		}

		/// <summary>
		/// Like GetLoginSetting, plus clientId and authenticationMode. A missing clientId is
		/// recorded as an error, but the setting is still returned and the connection still loads.
		/// </summary>
		private CherwellLoginSetting GetCherwellLoginSetting(XmlNode node)
		{
			var login = new CherwellLoginSetting();

			if (node == null)
			{
				return login;
			}

			login.LoginType = node.Attributes?["type"]?.Value.ToEnumOrDefault(LoginType.Basic) ?? LoginType.Basic;

			FillLoginSettingsCredentials(node, login);

			var clientId = node["clientId"];
			if (clientId != null)
			{
				login.ClientId = clientId.InnerText;
			}
			else
			{
				WrongNodes.Add(new NodeErrorInfo()
				{
					ErrorMessage = nameof(Resources.ErrorMessageMandatoryField),
					ErrorId = "F50C",
					Path = node.FindXPath() + "/clientId",
				});
			}

			var authenticationMode = node["authenticationMode"];
			login.AuthenticationMode = authenticationMode?.InnerText.ToEnumOrDefault(CherwellAuthenticationMode.Internal) ?? CherwellAuthenticationMode.Internal;
			return login;
		}

		/// <summary>
		/// Username and password are overwritten only when their elements exist; otherwise the
		/// object keeps its own values.
		/// </summary>
		private static void FillLoginSettingsCredentials(XmlNode node, LoginSetting login)
		{
			var userName = node["userName"];
			if (userName != null)
			{
				login.Username = userName.InnerText;
			}

			var password = node["password"];
			if (password != null)
			{
				login.Password = password.InnerText;
			}
		}

		/// <summary>
		/// A missing node or missing child elements leave the values of a new
		/// ServiceNowAttachmentUploadSetting.
		/// </summary>
		private static ServiceNowAttachmentUploadSetting GetAttachmentUploadSetting(
			XmlNode node)
		{
			var attachmentUploadSetting = new ServiceNowAttachmentUploadSetting();

			if (node == null)
			{
				return attachmentUploadSetting;
			}

			var url = node["url"];
			if (url != null)
			{
				attachmentUploadSetting.Url = url.InnerText;
			}

			var tableName = node["tableName"];
			if (tableName != null)
			{
				attachmentUploadSetting.TableName = tableName.InnerText;
			}

			return attachmentUploadSetting;
		}

		/// <summary>
		/// Used for Jira and ServiceNow connections; a missing element returns an empty setting.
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
		/// Starts from the standard Cherwell values and overrides template name, field value and
		/// field name each only when its element exists.
		/// </summary>
		private CherwellCustomerMapping GetCustomerMapping(XmlNode node)
		{
			var customerMapping = new CherwellCustomerMapping()
			{
				FieldValue = DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_FIELD_VALUE,
				FieldName = DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_FIELD_NAME,
				TemplateName = DefaultValues.STANDARD_CHERWELL_CUSTOMER_MAPPING_TEMPLATE_NAME
			};

			if (node == null)
			{
				return customerMapping;
			}

			var templateName = node["templateName"];
			if (templateName != null)
			{
				customerMapping.TemplateName = templateName.InnerText;
			}

			var fieldValue = node["fieldValue"];
			if (fieldValue != null)
			{
				customerMapping.FieldValue = fieldValue.InnerText;
			}

			var fieldName = node["fieldName"];
			if (fieldName != null)
			{
				customerMapping.FieldName = fieldName.InnerText;
			}

			return customerMapping;
		}

		private CherwellIncidentCreationSetting GetCherwellIncidentCreationSetting(XmlNode node)
		{
			var incident = new CherwellIncidentCreationSetting();

			if (node == null)
			{
				return incident;
			}

			var body = node["body"];
			if (body != null)
			{
				incident.Body = body.InnerText;
			}

			// The template name falls back to the standard Cherwell incident template only when
			// the element is absent; an empty element yields an empty name.
			incident.TemplateName = node["templateName"]?.InnerText ?? DefaultValues.STANDARD_CHERWELL_INCIDENT_TEMPLATE_NAME;

			return incident;
		}

		/// <summary>
		/// Reads only the body element; no URL is read for TopDesk incidents.
		/// </summary>
		private TopDeskIncidentCreationSetting GetTopDeskIncidentCreationSetting(XmlNode node)
		{
			var incident = new TopDeskIncidentCreationSetting();

			if (node == null)
			{
				return incident;
			}

			var body = node["body"];
			if (body != null)
			{
				incident.Body = body.InnerText;
			}

			return incident;
		}

		private static void FillIncidentUrlAndBody(XmlNode node, IncidentCreationSetting incident)
		{
			var url = node["url"];
			if (url != null)
			{
				incident.Url = url.InnerText;
			}

			var body = node["body"];
			if (body != null)
			{
				incident.Body = body.InnerText;
			}
		}

		/// <summary>
		/// Without a proxy element, the mode is UseDefault with no address. Credentials are read
		/// only from a credentials child element.
		/// </summary>
		private static ProxySetting GetProxySetting(XmlNode proxyNode)
		{
			if (proxyNode == null)
			{
				return new ProxySetting
				{
					Mode = ProxyMode.UseDefault
				};
			}

			var mode = proxyNode.Attributes?["mode"]?.Value.ToEnumOrDefault(ProxyMode.UseDefault) ?? ProxyMode.UseDefault;

			string address = null;
			var addressNode = proxyNode["address"];
			if (addressNode != null)
			{
				address = addressNode.InnerText;
			}

			var credentialsNode = proxyNode["credentials"];
			if (credentialsNode == null)
			{
				return new ProxySetting
				{
					Mode = mode,
					Address = address
				};
			}

			string userName = null;
			var userNameNode = credentialsNode["userName"];
			if (userNameNode != null)
			{
				userName = userNameNode.InnerText;
			}

			string password = null;
			var passwordNode = credentialsNode["password"];
			if (passwordNode != null)
			{
				password = passwordNode.InnerText;
			}

			return new ProxySetting
			{
				Password = password,
				Username = userName,
				Mode = mode,
				Address = address
			};
		}

		/// <summary>
		/// Reads optional Azure Active Directory settings. Tenant and application ids are decrypted
		/// here with PasswordEncryption, while the client secret is kept as read.
		/// </summary>
		private AzureActiveDirectorySettings GetAzureActiveDirectorySettings(XmlDocument xmlDoc)
		{
			var azureActiveDirectorySettings = new AzureActiveDirectorySettings();
			var settingNode = xmlDoc.SelectSingleNode("configuration/azureActiveDirectorySettings");

			if (settingNode == null)
			{
				return azureActiveDirectorySettings;
			}

			var tenantIdNode = settingNode.SelectSingleNode("tenantId");
			if (!string.IsNullOrWhiteSpace(tenantIdNode?.InnerText))
			{
				azureActiveDirectorySettings.TenantId = PasswordEncryption.Decrypt(tenantIdNode?.InnerText);
			}

			var applicationIdNode = settingNode.SelectSingleNode("applicationId");
			if (!string.IsNullOrWhiteSpace(applicationIdNode?.InnerText))
			{
				azureActiveDirectorySettings.ApplicationId = PasswordEncryption.Decrypt(applicationIdNode?.InnerText);
			}

			var clientSecretNode = settingNode.SelectSingleNode("clientSecret");
			// Both clientSecret and certificate set the authentication type; when both exist, the
			// certificate wins because it is read later.
			if (clientSecretNode != null)
			{
				azureActiveDirectorySettings.ClientSecret = clientSecretNode.InnerText;
				azureActiveDirectorySettings.AuthenticationType = AzureActiveDirectoryAuthenticationType.ClientSecret;
			}
			var certificateNode = settingNode.SelectSingleNode("certificate");
			if (certificateNode != null)
			{
				// The element text is base64 of an encrypted certificate blob. It is decoded,
				// decrypted and loaded without a password; EphemeralKeySet keeps the private key
				// in memory only, and Exportable allows the key to be exported later.
				var certificate = new X509Certificate2(global::Security.SensitiveDataSecurity.Decrypt(Convert.FromBase64String(certificateNode.InnerText)),
					(string)null,
					X509KeyStorageFlags.Exportable | X509KeyStorageFlags.EphemeralKeySet);
				azureActiveDirectorySettings.SelectedCertificateThumbprint = certificate.Thumbprint;
				azureActiveDirectorySettings.AuthenticationType = AzureActiveDirectoryAuthenticationType.Certificate;
				// Certificates is keyed by thumbprint, so a certificate already present is not
				// added twice.
				if (!azureActiveDirectorySettings.Certificates.ContainsKey(certificate.Thumbprint))
				{
					azureActiveDirectorySettings.Certificates.Add(certificate);
				}
			}

			return azureActiveDirectorySettings;
		}

		/// <summary>
		/// Each licence field is null when its element is absent, and a missing licence element
		/// returns an empty LicenceInfo.
		/// </summary>
		private LicenceInfo GetLicenceInfoFromXml(XmlDocument xmlDoc)
		{
			var licenceInfo = new LicenceInfo();

			var licenceNode = xmlDoc.SelectSingleNode("configuration/licence");

			if (licenceNode == null)
			{
				return licenceInfo;
			}

			var typeNode = licenceNode.SelectSingleNode("type");
			licenceInfo.Type = typeNode?.InnerText;

			var registeredNameNode = licenceNode.SelectSingleNode("registeredName");
			licenceInfo.RegisteredName = registeredNameNode?.InnerText;
			
			var customerIdNode = licenceNode.SelectSingleNode("customerId");
			licenceInfo.CustomerId = customerIdNode?.InnerText;

			return licenceInfo;
		}

		/// <summary>
		/// A missing element and unparsable text both give 0, with no error entry.
		/// </summary>
		private int GetLastRestartFromXml(XmlDocument xmlDoc)
		{
			var lastRestartNode = xmlDoc.SelectSingleNode(
				"configuration/applicationSettings/lastRestart");
			if (lastRestartNode == null) return 0;

			int.TryParse(lastRestartNode.InnerText, out var lastRestart);
			return lastRestart;
		}

		/// <summary>
		/// Builds the distribution profiles, each identified by its id attribute. A missing id, a
		/// repeated id or a profile without content records an error and stops parsing, keeping the
		/// profiles read so far.
		/// </summary>
		private NotifyPropertyChangedObservableCollection<DistributionProfile> GetDistributionProfiles(XmlDocument xmlDoc)
		{
			var profiles = new NotifyPropertyChangedObservableCollection<DistributionProfile>();
			var distributionProfiles = xmlDoc.SelectSingleNode("configuration/applicationSettings/distributionProfiles");

			if (distributionProfiles == null)
			{
				return profiles;
			}

			// Local set that replaces DistributionProfilesViewModel.UsedIds only when the loop
			// completes. Early returns and a missing section leave the static set as it was.
			var usedIds = new HashSet<string>();

			foreach (XmlNode profileNode in distributionProfiles.ChildNodes)
			{
				var attr = profileNode?.Attributes;
				// Skips children without attributes, such as whitespace or comment nodes.
				if (attr == null || attr.Count == 0)
				{
					continue;
				}

				var id = attr["id"]?.Value;
				if (string.IsNullOrWhiteSpace(id))
				{
					WrongNodes.Add(new NodeErrorInfo
					{
						Path = profileNode.FindXPath(),
						ErrorMessage = nameof(Resources.LoadErrorDistributionProfilesIdMissing)
					});
					return profiles;
				}

				if (!usedIds.Add(id))
				{
					WrongNodes.Add(new NodeErrorInfo
					{
						Path = attr["id"].FindXPath(false),
						ErrorMessage = nameof(Resources.LoadErrorSameId)
					});
					return profiles;
				}

				// Old files use a deliveryType element holding the type name; newer ones use a
				// delivery element with attributes. Neither is mandatory here, so a missing one
				// gives a None delivery without an error.
				var delivery = IsOldConfiguration ? LoadDeliveryType(xmlDoc, $"/configuration/applicationSettings/distributionProfiles/distributionProfile[@id='{id}']/deliveryType", isMandatory: false) : LoadDelivery(xmlDoc, $"/configuration/applicationSettings/distributionProfiles/distributionProfile[@id='{id}']/delivery", isMandatory: false);

				string subject = null;
				string templatePath = null;
				var sendCopyToSender = false;
				var emailRecipients = new NotifyPropertyChangedObservableCollection<EmailRecipient>();
				foreach (XmlNode node in profileNode.ChildNodes)
				{
					if (node == null)
					{
						continue;
					}

					switch (node.Name)
					{
						case "emailContentTemplatePath":
							templatePath = node.InnerText;
							break;
						case "emailSubjectTemplate":
							subject = node.InnerText;
							break;
						case "sendCopyToSender":
							bool.TryParse(node.InnerText, out sendCopyToSender);
							break;
						case "emailRecipients":
							// An emailRecipients element that yields no recipients is recorded,
							// but the profile still loads.
							emailRecipients = ParseEmailRecipients(node);

							if (!emailRecipients.Any())
							{
								WrongNodes.Add(new NodeErrorInfo
								{
									Path = node.FindXPath(false, new Dictionary<string, string> { { profileNode.Name, "id" } }),
									ErrorMessage = nameof(Resources.LoadErrorDistributionProfilesEmailRecipientsTagEmpty),
								});
							}

							break;
					}
				}

				// A profile with no delivery, subject, template or recipients is rejected and ends
				// parsing. sendCopyToSender alone does not count as content.
				if (delivery.Type == DeliveryTypes.None
					&& string.IsNullOrWhiteSpace(subject)
					&& string.IsNullOrWhiteSpace(templatePath)
					&& !emailRecipients.Any())
				{
					WrongNodes.Add(new NodeErrorInfo
					{
						Path = attr["id"].FindXPath(false),
						ErrorMessage = nameof(Resources.LoadErrorDistributionProfilesEmpty),
						Parameters = new List<string> { id },
					});
					return profiles;
				}

				profiles.Add(new DistributionProfile(id, delivery, subject, templatePath, sendCopyToSender,
					emailRecipients));
			}

			DistributionProfilesViewModel.UsedIds = usedIds;

			return profiles;
		}

		/// <summary>
		/// The top-level delivery is mandatory, so its absence is recorded, unlike a missing
		/// delivery in a profile.
		/// </summary>
		private Delivery GetDeliveryFromXml(XmlDocument xmlDoc)
		{
			return this.IsOldConfiguration ? this.LoadDeliveryType(xmlDoc, "configuration/applicationSettings/deliveryType", isMandatory: true) :
					this.LoadDelivery(xmlDoc, "configuration/applicationSettings/delivery", isMandatory: true);
		}

		/// <summary>
		/// Reads a delivery element with type and connection attributes. None or an unknown type is
		/// an error, and MAPI needs no connection. For example, type="Jira" connection="J1" gives
		/// Delivery(Jira, "J1") only if a connection named J1 was parsed.
		/// </summary>
		private Delivery LoadDelivery(XmlDocument xmlDoc, string path, bool isMandatory)
		{
			var xmlNode = xmlDoc.SelectSingleNode(path);

			if (xmlNode == null)
			{
				if (isMandatory)
				{
					WrongNodes.Add(new NodeErrorInfo
					{
						Path = path,
						ErrorMessage = nameof(Resources.LoadErrorDeliveryTypeNotExisting),
					});
				}

				return new Delivery(DeliveryTypes.None);
			}

			var attributes = xmlNode.Attributes;
			if (attributes == null)
			{
				WrongNodes.Add(new NodeErrorInfo
				{
					Path = xmlNode.FindXPath(),
					ErrorMessage = nameof(Resources.LoadErrorDeliveryMissingAttributes),
				});

				return new Delivery(DeliveryTypes.None);
			}

			var deliveryType = attributes["type"]?.Value.ToEnumOrDefault(DeliveryTypes.None) ?? DeliveryTypes.None;
			switch (deliveryType)
			{
				case DeliveryTypes.None:
					WrongNodes.Add(new NodeErrorInfo
					{
						Path = xmlNode.FindXPath(),
						ErrorMessage = nameof(Resources.LoadErrorDeliveryTypeInvalidValue),
					});

					return new Delivery(DeliveryTypes.None);

				case DeliveryTypes.MAPI:
					return new Delivery(DeliveryTypes.MAPI);

				default:
					// A connection-based delivery requires a connection attribute. When it is
					// missing, the delivery is reported as having a wrong connection.
					var connection = attributes["connection"]?.Value;

					// Only the connection name is looked up, and the set compares
					// case-sensitively, so J1 and j1 differ.
					if (!ConnectionSettingsViewModel.UsedNames.Contains(connection))
					{
						WrongNodes.Add(new NodeErrorInfo
						{
							Path = xmlNode.FindXPath(),
							ErrorMessage = nameof(Resources.LoadErrorDeliveryWrongConnection),
						});

						return new Delivery(DeliveryTypes.None);
					}

					return new Delivery(deliveryType, connection);
			}
		}

		/// <summary>
		/// Legacy variant: the element text is both the delivery type and the connection name. For
		/// example, the text rest maps to ServiceNow and requires a connection named exactly rest,
		/// which the legacy branch of GetConnectionSettingsFromXml registers from that same name.
		/// </summary>
		private Delivery LoadDeliveryType(XmlDocument xmlDoc, string path, bool isMandatory)
		{
			var xmlNode = xmlDoc.SelectSingleNode(path);

			if (xmlNode == null)
			{
				if (isMandatory)
				{
					WrongNodes.Add(new NodeErrorInfo
					{
						Path = path,
						ErrorMessage = nameof(Resources.LoadErrorDeliveryTypeNotExisting)
					});
				}

				return new Delivery(DeliveryTypes.None);
			}

			var deliveryTypeName = xmlNode.InnerText;
			var deliveryType = ParseToDeliveryType(deliveryTypeName);
			switch (deliveryType)
			{
				case DeliveryTypes.None:
					WrongNodes.Add(new NodeErrorInfo
					{
						Path = xmlNode.FindXPath(),
						ErrorMessage = nameof(Resources.LoadErrorDeliveryTypeInvalidValue),
					});

					return new Delivery(DeliveryTypes.None);

				case DeliveryTypes.MAPI:
					return new Delivery(DeliveryTypes.MAPI);
			}

			if (!ConnectionSettingsViewModel.UsedNames.Contains(deliveryTypeName))
			{
				WrongNodes.Add(new NodeErrorInfo
				{
					Path = xmlNode.FindXPath(),
					ErrorMessage = nameof(Resources.LoadErrorDeliveryWrongConnection),
				});

				return new Delivery(DeliveryTypes.None);
			}

			return new Delivery(deliveryType, deliveryTypeName);
		}

		/// <summary>
		/// A missing element is recorded and returns null; a present but empty element returns an
		/// empty string.
		/// </summary>
		public string GetEmailRecipientFromXml(XmlDocument xmlDoc)
		{
			var node = xmlDoc.SelectSingleNode("configuration/applicationSettings/emailRecipient");
			if (node != null)
			{
				return node.InnerText;
			}

			WrongNodes.Add(new NodeErrorInfo
			{
				Path = "configuration/applicationSettings/emailRecipient",
				ErrorMessage = nameof(Resources.LoadErrorEmailRecipientNotExisting)
			});

			return null;
		}

		/// <summary>
		/// A missing element gives 0 with one error. Unparsable text also gives 0, because TryParse
		/// writes 0 on failure, and it records a different error.
		/// </summary>
		public int GetSyncIntervalFromXml(XmlDocument xmlDoc)
		{
			var node = xmlDoc.SelectSingleNode("configuration/applicationSettings/syncInterval");
			if (node == null)
			{
				WrongNodes.Add(new NodeErrorInfo
				{
					Path = "configuration/applicationSettings/syncInterval",
					ErrorMessage = nameof(Resources.LoadErrorSyncIntervallNotExisting)
				});

				return 0;
			}

			if (!int.TryParse(node.InnerText, out var value))
			{
				WrongNodes.Add(new NodeErrorInfo
				{
					Path = node.FindXPath(false),
					ErrorMessage = nameof(Resources.LoadErrorInvalidSyncInterval)
				});
			}

			return value;
		}

		public string GetHotKeyFromXml(XmlDocument xmlDoc, string hotKey)
		{
			var node = xmlDoc.SelectSingleNode($"configuration/applicationSettings/hotKeys/{hotKey}");
			return node?.InnerText;
		}

		/// <summary>
		/// Starts from the given defaults and overrides each attribute only when it parses, so a
		/// height of "abc" keeps defaultHeight without an error. The id is inserted into the XPath
		/// to pick the window element.
		/// </summary>
		public WindowSetting GetWindowSettingFromXml(XmlDocument xmlDoc, string id, int defaultHeight, int defaultWidth)
		{
			var result = new WindowSetting
			{
				Id = id,
				Width = defaultWidth,
				Height = defaultHeight,
				CanMaximize = true,
				CanResize = true,
				IsMaximized = false,
				SizingMode = SizingMode.Window,
			};

			var node = xmlDoc.SelectSingleNode($"configuration/applicationSettings/windowSettings/window[@id='{id}']");

			if (node == null)
			{
				return result;
			}

			var attributes = node.Attributes;

			if (bool.TryParse(attributes["canMaximize"]?.Value, out var canMaximize))
			{
				result.CanMaximize = canMaximize;
			}

			if (bool.TryParse(attributes["canResize"]?.Value, out var canResize))
			{
				result.CanResize = canResize;
			}

			if (bool.TryParse(attributes["isMaximized"]?.Value, out var isMaximized))
			{
				result.IsMaximized = isMaximized;
			}

			if (int.TryParse(attributes["height"]?.Value, out var height))
			{
				result.Height = height;
			}

			if (int.TryParse(attributes["width"]?.Value, out var width))
			{
				result.Width = width;
			}

			result.SizingMode = attributes["sizingMode"]?.Value.ToEnumOrDefault(SizingMode.Window) ??
								SizingMode.Window;
			return result;
		}

		/// <summary>
		/// Returns the value attribute of the setting with this key, or null when the setting is
		/// absent. An XPath error, such as one caused by a key containing an apostrophe, is
		/// recorded and returns null.
		/// </summary>
		public string GetGeneralSettingFromXml(XmlDocument xmlDoc, string key)
		{
			var xpath = $"configuration/applicationSettings/generalSettings/setting[@key='{key}']";
			try
			{
				var node = xmlDoc.SelectSingleNode(xpath);
				return node?.Attributes["value"]?.Value;
			}
			catch (Exception ex)
			{
				WrongNodes.Add(new NodeErrorInfo
				{
					Path = xpath,
					ErrorMessage = nameof(Resources.LoadErrorParseFormularFields),
					Exception = ex,
					ErrorId = "9CD9"
				});

				return null;
			}
		}

		/// <summary>
		/// An absent setting returns defaultValue. A present value that is not true or false in any
		/// casing is recorded and returns false, whatever defaultValue is.
		/// </summary>
		private bool GetGeneralSettingAsBoolFromXml(XmlDocument xmlDoc, string key, bool defaultValue)
		{
			var setting = GetGeneralSettingFromXml(xmlDoc, key);

			if (setting == null)
			{
				return defaultValue;
			}

			if (!bool.TryParse(setting, out var parsedSetting))
			{
				WrongNodes.Add(new NodeErrorInfo
				{
					Path = $"configuration/applicationSettings/generalSettings/{key}",
					ErrorMessage = nameof(Resources.LoadErrorGeneralSettingsValueInvalid),
					Parameters = new List<string> { key }
				});
			}

			return parsedSetting;
		}

		/// <summary>
		/// A missing item hides the menu entry without an error. An item whose isVisible does not
		/// parse is recorded and is also hidden.
		/// </summary>
		public bool GetTrayMenuItemSettingFromXml(XmlDocument xmlDoc, string id)
		{
			var itemNode = xmlDoc.SelectSingleNode(
				$"configuration/applicationSettings/trayMenuItemSettings/item[@id='{id}']");

			if (itemNode == null)
			{
				return false;
			}

			if (bool.TryParse(itemNode.Attributes["isVisible"]?.Value, out var isVisible))
			{
				return isVisible;
			}

			WrongNodes.Add(new NodeErrorInfo
			{
				Path = itemNode.Attributes["id"].FindXPath(false),
				ErrorMessage = nameof(Resources.LoadErrorTrayMenuValueNotExisting),
				Parameters = new List<string> { id }
			});

			return false;
		}

		/// <summary>
		/// Builds one collected value per element that has attributes, with the type defaulting to
		/// Static. Directory types take their source from the source attribute, Local converts the
		/// value attribute into a local type, and Static keeps the value as text. This method
		/// catches no exceptions from these conversions.
		/// </summary>
		public NotifySpecificPropertyChangedObservableCollection<CollectedValue> GetCollectedValuesFromXml(
			XmlDocument xmlDoc)
		{
			var nodes = xmlDoc.SelectNodes("configuration/applicationSettings/collectedValues/collectedValue");
			var values = new NotifySpecificPropertyChangedObservableCollection<CollectedValue>();

			if (nodes == null || nodes.Count == 0)
			{
				return values;
			}

			foreach (XmlNode item in nodes)
			{
				var attributes = item.Attributes;
				if (attributes == null || attributes.Count == 0)
				{
					continue;
				}

				var type = attributes["type"]?.Value.ToEnumOrDefault(CollectedValueType.Static) ?? CollectedValueType.Static;
				var displayName = attributes["displayName"]?.Value;
				var value = attributes["value"]?.Value;

				switch (type)
				{
					case CollectedValueType.ActiveDirectory:
						var ldapSource = attributes["source"].Value.ToEnum<ActiveDirectorySource>();

						values.Add(new ActiveDirectoryCollectedValue(ldapSource, displayName, value));

						break;
					case CollectedValueType.AzureActiveDirectory:
						var aadSource = attributes["source"].Value.ToEnum<AzureActiveDirectorySource>();

						values.Add(new AzureActiveDirectoryCollectedValue(aadSource, displayName, value));

						break;
					case CollectedValueType.Local:
						values.Add(
							new LocalCollectedValue(displayName,
								value.ToEnum<CollectedValueLocalType>()));
						break;
					case CollectedValueType.Static:
						values.Add(new StaticCollectedValue(displayName, value));
						break;
					default:
						throw new ArgumentOutOfRangeException("Unbekannter Typ");
				}

			}

			return values;
		}

		/// <summary>
		/// Reads the browser type for new windows and the key/value replacements. It returns null
		/// only when an exception occurs, and the caller replaces that with defaults.
		/// </summary>
		public CustomContent GetCustomContentFromXml(
			XmlDocument xmlDoc)
		{
			var xpath = "configuration/applicationSettings/customContent";

			try
			{
				var node = xmlDoc.SelectSingleNode(xpath);

				if (node == null || !node.HasChildNodes)
				{
					return new CustomContent(BrowserType.Default, new NotifyPropertyChangedObservableCollection<CustomReplacement>());
				}

				var customReplacements = new NotifyPropertyChangedObservableCollection<CustomReplacement>();

				var newWindowBrowserType =
					node.SelectSingleNode("newWindowBrowserType")?.InnerText.ToEnumOrDefault(BrowserType.Default) ?? BrowserType.Default;

				var crNode = node.SelectSingleNode("customReplacements");
				if (crNode != null && crNode.HasChildNodes)
				{
					foreach (XmlNode child in crNode.ChildNodes)
					{
						var attributes = child.Attributes;
						if (attributes == null)
						{
							continue;
						}

						// Keys are trimmed before the emptiness and duplicate checks, so " a " and
						// "a" count as the same key.
						var key = attributes["key"]?.Value?.Trim();
						if (string.IsNullOrWhiteSpace(key))
						{
							WrongNodes.Add(new NodeErrorInfo
							{
								Path = child.FindXPath(),
								ErrorMessage = nameof(Resources.LoadErrorCustomReplacementMissingId),
							});

							// A missing key discards all replacements and the browser type, not
							// only this entry.
							return new CustomContent(BrowserType.Default, new NotifyPropertyChangedObservableCollection<CustomReplacement>());
						}

						// Uses a static set that this method never clears. A duplicate key is
						// recorded but still added.
						if (!ServicePortalCustomReplacementsViewModel.UsedIds.Add(key))
						{
							WrongNodes.Add(new NodeErrorInfo
							{
								Path = attributes["key"].FindXPath(false),
								ErrorMessage = nameof(Resources.LoadErrorSameId)
							});
						}

						customReplacements.Add(new CustomReplacement() { Key = key, Value = attributes["value"]?.Value });
					}
				}

				return new CustomContent(newWindowBrowserType, customReplacements);
			}
			catch (Exception ex)
			{
				WrongNodes.Add(new NodeErrorInfo
				{
					Path = xpath,
					ErrorMessage = nameof(Resources.LoadErrorParseFormularFields),
					Exception = ex,
					ErrorId = "7888"
				});

				return null;
			}
		}

		/// <summary>
		/// Returns null when the categories element is absent or empty. Otherwise each child
		/// element becomes a Category with display name, value, delivery type, subject option,
		/// recipients and subcategories.
		/// </summary>
		public static CategoryCollection GetCategoriesFromXml(XmlDocument xmlDoc)
		{
			var node = xmlDoc.SelectSingleNode("configuration/applicationSettings/categories");

			if (node == null || !node.HasChildNodes)
			{
				return null;
			}

			var attributes = node.Attributes;
			string displayName = null;
			var isOptional = false;

			if (attributes != null)
			{
				displayName = attributes["displayName"]?.Value;
				// isOptional stays false when the attribute is missing or does not parse.
				bool.TryParse(attributes["isOptional"]?.Value, out isOptional);
			}

			var subcategories = new List<Category>();
			foreach (XmlNode categoryNode in node.ChildNodes)
			{
				var catAttributes = categoryNode.Attributes;

				if (categoryNode.Attributes == null)
				{
					continue;
				}

				var subcategoriesNode = categoryNode.SelectSingleNode("subcategories");
				 var subcategoriesCategories=new List<CategoryBase>();
				if (subcategoriesNode != null && subcategoriesNode.HasChildNodes)
				{
					// Each subcategory element with attributes becomes a CategoryBase. Its
					// deliveryType text is lower-cased before ParseToDeliveryType, and its
					// emailRecipients are parsed the same way as a category's.
					subcategoriesCategories.AddRange(subcategoriesNode.ChildNodes.Cast<XmlNode>()
										.Select(subcategoryNode => new { subcategoryNode, att = subcategoryNode.Attributes })
										.Where(a => a.att != null && a.att.Count != 0)
										.Select(a => new { a, subDeliveryType = a.att["deliveryType"]?.Value.ToLower() })
										.Select(a => new { a, subCategoryEmailRecipientsNode = a.a.subcategoryNode.SelectSingleNode("emailRecipients") })
										.Select(a => new { a, subCategoryEmailRecipients = ParseEmailRecipients(a.subCategoryEmailRecipientsNode) })
										.Select(a => new CategoryBase(a.a.a.a.att["displayName"]?.Value,
											a.a.a.a.att["value"]?.Value, ParseToDeliveryType(a.a.a.subDeliveryType),
											a.subCategoryEmailRecipients))
										.ToList());
				}


				var categoryDisplayName = catAttributes?["displayName"]?.Value;
				var categoryValue = catAttributes?["value"]?.Value;
				var categoryDeliveryType = ParseToDeliveryType(catAttributes?["deliveryType"]?.Value);
				// addValueToSubject falls back to No when the attribute is absent or unrecognised.
				var addValueToSubjectOption = catAttributes?["addValueToSubject"]?.Value.ToEnumOrDefault(
					AddValueToSubjectOptions.No) ?? AddValueToSubjectOptions.No;
				var categoryEmailRecipients = ParseEmailRecipients(categoryNode.SelectSingleNode("emailRecipients"));
				var category = new Category(categoryDisplayName, categoryValue, categoryDeliveryType, addValueToSubjectOption, categoryEmailRecipients, subcategoriesCategories);
				subcategories.Add(category);
			}

			return new CategoryCollection(displayName, isOptional, subcategories);
		}
	}
}
