/*
 * Stores application settings as an XML file named user.config, where each setting is a child
 * element of a settings root, named after the property and holding its serialized text. Reading
 * and writing both find the file through ConfigFile. It takes the folder from the context's
 * SettingsKey entry or, when that entry is empty, from the SettingsKey of the default settings
 * object. Each save writes the whole file again.
 */
using System;
using System.Collections.Specialized;
using System.Configuration;
using System.IO;
using System.Xml.Linq;

namespace BranoRen
{
    // Settings provider of Properties.Settings: keeps the user settings in user.config in the folder that the host
    // gives as the settings key (InitSECOMComponent).
    public class SEComUserConfig : SettingsProvider
    {
        public override string ApplicationName { get; set; }

        public override void Initialize(string name, NameValueCollection config)
        {
            // ProviderBase rejects a null or empty name, so a fixed name is used in its place.
            base.Initialize(string.IsNullOrEmpty(name) ? "SEComUserConfig" : name, config);
        }

        static string ConfigFile(SettingsContext context)
        {
            string folder = context["SettingsKey"] as string;
            // A relative folder gives a relative path, which the file calls resolve against the
            // current directory.
            return Path.Combine(string.IsNullOrEmpty(folder) ? Properties.Settings.Default.SettingsKey : folder, "user.config");
        }

        public override SettingsPropertyValueCollection GetPropertyValues(SettingsContext context, SettingsPropertyCollection properties)
        {
            string file = ConfigFile(context);
            XElement stored = File.Exists(file) ? XElement.Load(file) : new XElement("settings");
            SettingsPropertyValueCollection values = new SettingsPropertyValueCollection();
            foreach (SettingsProperty property in properties)
            {
                SettingsPropertyValue value = new SettingsPropertyValue(property);
                XElement setting = stored.Element(property.Name);
                // A property with no element gets no serialized value, so its default value
                // applies.
                if (setting != null)
                {
                    value.SerializedValue = setting.Value;
                    // A value that was just loaded counts as unchanged.
                    value.IsDirty = false;
                }
                values.Add(value);
            }
            return values;
        }

        public override void SetPropertyValues(SettingsContext context, SettingsPropertyValueCollection values)
        {
            string file = ConfigFile(context);
            // The file is built again from nothing. A setting that is missing from values, or
            // whose serialized value is null, is not written and so drops out of the file.
            XElement stored = new XElement("settings");
            foreach (SettingsPropertyValue value in values)
            {
                if (value.SerializedValue != null)
                {
                    stored.Add(new XElement(value.Name, value.SerializedValue));
                }
            }
            // The target folder is created first because XElement.Save fails when the folder does
            // not exist.
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(file)));
            stored.Save(file);
        }
    }
}
