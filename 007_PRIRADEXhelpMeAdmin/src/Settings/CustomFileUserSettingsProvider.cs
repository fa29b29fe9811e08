/*
 * Persists application settings as XML in a user.config file in the roaming application-data
 * folder. GetPropertyValues reads every setting element into a name-to-value map and creates an
 * empty file when it cannot be read. SetPropertyValues reloads that file, replaces its
 * userSettings children with the user-scoped values and saves it. The file must therefore exist,
 * usually because a load has already happened, before a save.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.Xml;
using System.Xml.Linq;
using System.Xml.XPath;
using PRIRADEX.helpMe.Admin.Properties;
using MSGSettings = PRIRADEX.helpMe.Admin.Properties.Settings;
using System.Reflection;

namespace PRIRADEX.helpMe.Admin.Settings
{
    public class CustomFileUserSettingsProvider : SettingsProvider
    {
        private readonly string _configPath;
        private readonly string _configFile;

        private string ConfigFilePath => _configPath + @"\" + _configFile;

        public CustomFileUserSettingsProvider()
        {
            // Trailing separators are trimmed so the appended folder path has a single backslash.
            _configPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).TrimEnd('\\').TrimEnd('/') + @"\IBITECH AG\PRIRADEX-helpMe\Admin";
            _configFile = "user.config";
        }

        public override void Initialize(string name, NameValueCollection config)
        {
            if (string.IsNullOrEmpty(name))
            {
                name = "CustomFileUserSettingsProvider";
            }

            base.Initialize(name, config);
        }

        public override string ApplicationName
        {
            // Reports the entry assembly's name; assignments are ignored.
            get => Assembly.GetEntryAssembly().GetName().Name;
            set
            {
            }
        }

        public override SettingsPropertyValueCollection GetPropertyValues(SettingsContext context,
            SettingsPropertyCollection collection)
        {
            Dictionary<string, string> values = new Dictionary<string, string>();

            try
            {
                // A missing file or folder throws an IOException subclass, which leads to
                // CreateConfig below.
                foreach (XElement setting in XDocument.Load(ConfigFilePath).XPathSelectElements("configuration/userSettings/setting"))
                {
                    // A duplicate setting name makes Dictionary.Add throw ArgumentException, which
                    // is not caught here.
                    values.Add(setting.Attribute("name").Value, setting.XPathSelectElement("value").Value);
                }
            }
            catch (IOException)
            {
                // After the file is created the map stays empty, so every property is returned
                // without a stored value.
                CreateConfig();
            }

            SettingsPropertyValueCollection propertyValueCollection = new SettingsPropertyValueCollection();

            foreach (SettingsProperty setting in collection)
            {
                // Loaded values are marked clean so they do not count as pending changes.
                SettingsPropertyValue value = new SettingsPropertyValue(setting) {IsDirty = false};

                try
                {
                    // A name missing from the file throws KeyNotFoundException, which is swallowed
                    // and leaves SerializedValue unassigned.
                    value.SerializedValue = values[value.Name];
                }
                catch (Exception)
                {
                }

                propertyValueCollection.Add(value);
            }

            return propertyValueCollection;
        }

        public override void SetPropertyValues(SettingsContext context, SettingsPropertyValueCollection collection)
        {
            // Throws if the file is absent; First() below throws if no userSettings element
            // exists.
            XDocument xml = XDocument.Load(ConfigFilePath);
            IEnumerable<XElement> userSettings = xml.XPathSelectElements("configuration/userSettings");

            // Clears all existing entries first, so any setting not in this collection disappears
            // from the file.
            userSettings.First().RemoveNodes();
            foreach (SettingsPropertyValue value in collection)
            {
                // Throws for properties that carry both scope attributes or neither.
                if (!IsApplicationScoped(value.Property))
                {
                    userSettings.First().Add(CreatePropertyValue(value));
                }
            }
            xml.Save(ConfigFilePath);
        }

        private void CreateConfig()
        {
            XmlDocument document = new XmlDocument();
            document.LoadXml(
                @"<?xml version=""1.0"" encoding =""utf-8""?><configuration>   <userSettings /></configuration>");
            // Creates the folder when needed, so a first run on a clean profile can save.
            if (!Directory.Exists(_configPath))
            {
                Directory.CreateDirectory(_configPath);
            }

            document.Save(ConfigFilePath);
        }

        private static bool IsApplicationScoped(SettingsProperty prop)
        {
            return HasSettingScope(prop, typeof(ApplicationScopedSettingAttribute));
        }

        private static XElement CreatePropertyValue(SettingsPropertyValue prop)
        {
            string value;
            // Uses the serialized value if present, otherwise the default value's text, otherwise
            // an empty string.
            if (prop.SerializedValue == null)
            {
                if (prop.Property.DefaultValue != null)
                {
                    value = prop.Property.DefaultValue.ToString();
                }
                else
                {
                    value = string.Empty;
                }
            }
            else
            {
                value = prop.SerializedValue.ToString();
            }

            // Produces a setting element with name and serializeAs attributes and a value child,
            // the shape GetPropertyValues reads back.
            return (new XElement("setting",
                new XElement("value", value),
                new XAttribute("name", prop.Name),
                new XAttribute("serializeAs", prop.Property.SerializeAs.ToString())));
        }

        private static bool HasSettingScope(SettingsProperty prop, Type attributeType)
        {
            // Exactly one of the two scope attributes must be present; both or neither throws with
            // a localized message.
            bool applicationscoped = prop.Attributes[typeof(ApplicationScopedSettingAttribute)] != null;
            bool userscoped = prop.Attributes[typeof(UserScopedSettingAttribute)] != null;

            if (userscoped && applicationscoped)
            {
                throw new Exception(string.Format(Resources.ExceptionInvalidSettingScope, prop.Name));
            }

            if (!userscoped && !applicationscoped)
            {
                throw new Exception(string.Format(Resources.ExceptionMissingSettingScope, prop.Name));
            }

            if (attributeType == typeof(ApplicationScopedSettingAttribute))
            {
                return applicationscoped;
            }

            if (attributeType == typeof(UserScopedSettingAttribute))
            {
                return userscoped;
            }

            // Any attribute type other than the two scope attributes yields false.
            return false;
        }
    }
}
