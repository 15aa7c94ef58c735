using System;
using System.Configuration;
using System.Collections.Specialized;
using System.IO;
using System.Xml;
using System.Reflection;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml.Schema;
using System.Xml.Serialization;
using System.Runtime.CompilerServices;

namespace AlleVia.Common.Persistence
{
	public class SettingsManagerProvider : SettingsProvider
	{

		//member variables used to manage the xml configuration storage
		private const string XMLROOT = "StoredSettings";
		private const string NULLATTRIBUTE = "IsNull";
		private const string USERNODE = "userSettings";
		private string hb;
		internal string companyName = "";
		internal string productName = "";
		internal string executingAssemblyFileName = "";
		private Dictionary<Type, ISettingsSerializer> _serializers = new Dictionary<Type, ISettingsSerializer>();
		protected string APPNODE = "AlleVia.Settings";

		// the config XML document used for reading and writing
		XmlDocument xmlDoc = null;

		public SettingsManagerProvider()
		{
			RootFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
		}
		public override void Initialize(string name, NameValueCollection config)
		{
			// The configured name is not used; the provider always registers under
			// ApplicationName.
			base.Initialize(ApplicationName, config);
		}
		//property to return the provider name
		public override string Name
		{
			get
			{
				return "SettingsManagerProvider";
			}
		}
		//method to register any configuration serializer
		public void RegisterSerializer(Type objectType, ISettingsSerializer serializer)
		{
			_serializers[objectType] = serializer;
		}
		public override string ApplicationName
		{
			get
			{
				if (string.IsNullOrWhiteSpace(executingAssemblyFileName))
				{
					// Computed once from the entry assembly, so "Tool.exe" gives "Tool" and the
					// file "Tool.config".
					executingAssemblyFileName = Path.GetFileNameWithoutExtension(System.Reflection.Assembly.GetEntryAssembly().Location);
				}
				return executingAssemblyFileName;
			}
			set
			{
				// Assignments are ignored; the name always comes from the entry assembly.
				return;
			}
		}
		/// <summary>
		/// Return full settings filename.
		/// </summary>
		/// <returns></returns>
		public virtual string GetSettingsFilename()
		{
			return this.ApplicationName + ".config";
		}

		public string RootFolder { get => hb; set => hb = value; }

		/// <summary>
		/// Return the folder holding the settings file.
		/// </summary>
		/// <returns></returns>
		public virtual string GetAppPath()
		{
			// Null or empty company and product names add no folder level, so both empty means the
			// file sits directly in RootFolder.
			return Path.Combine(RootFolder, companyName ?? "", productName ?? "");
		}

		public override SettingsPropertyValueCollection GetPropertyValues(SettingsContext sContext, SettingsPropertyCollection settingsColl)
		{
			SettingsPropertyValueCollection _propertyValues = new SettingsPropertyValueCollection();
			//iterate through the settings to be retrieved
			foreach (SettingsProperty setProp in settingsColl)
			{
				SettingsPropertyValue propValue = new SettingsPropertyValue(setProp);
				// Freshly loaded values are not dirty, so they do not count as changed.
				propValue.IsDirty = false;

				//set the serialized value from the stored setting so the
				//deserialized value can be built from it
				propValue.SerializedValue = GetSetting(setProp);
				_propertyValues.Add(propValue);
			}
			return _propertyValues;
		}

		public override void SetPropertyValues(SettingsContext sContext, SettingsPropertyValueCollection settingsColl)
		{

			foreach (SettingsPropertyValue value in settingsColl)
			{
				// Every value is written into the cached document first, then the file is saved
				// once.
				SetSetting(value);
			}
			//write the XmlDocument to disk
			try
			{
				// The folder and the file are only created when settings are saved.
				if (!Directory.Exists(GetAppPath()))
				{
					Directory.CreateDirectory(GetAppPath());
				}

				XMLConfig.Save(Path.Combine(GetAppPath(), GetSettingsFilename()));
			}
			catch (Exception ex)
			{
				throw ex;
			}

		}
		private XmlDocument XMLConfig
		{
			get
			{
				// The document is loaded once per provider instance. Later changes to the file on
				// disk are not seen.
				if (xmlDoc == null)
				{
					string settingsFilePath = Path.Combine(this.GetAppPath(), GetSettingsFilename());
					if (File.Exists(settingsFilePath))
					{
						xmlDoc = new XmlDocument();
						// No external resources are resolved while loading.
						xmlDoc.XmlResolver = null;
						try
						{
							xmlDoc.Load(settingsFilePath);
						}
						catch
						{
							// A file that fails to load is replaced in memory by an empty
							// document, and the next save overwrites it.
							CreateNewXmlConfigFile();
						}
					}
					else
					{
						CreateNewXmlConfigFile();
					}
				}
				return xmlDoc;
			}
		}

		/// <summary>
		/// APPNODE is used as an element name, so it must be a valid XML name.
		/// </summary>
		private void CreateNewXmlConfigFile()
		{
			xmlDoc = new XmlDocument();
			XmlDeclaration xmldecl = xmlDoc.CreateXmlDeclaration("1.0", "utf-8", null);
			xmlDoc.AppendChild(xmldecl);
			//create the root element
			XmlElement root = xmlDoc.CreateElement(XMLROOT);
			xmlDoc.AppendChild(root);
			XmlElement user = xmlDoc.CreateElement(USERNODE);
			xmlDoc.DocumentElement.AppendChild(user);
			XmlElement app = xmlDoc.CreateElement(APPNODE);
			user.AppendChild(app);
		}
		private object GetSetting(SettingsProperty setProp)
		{
			object ret;
			try
			{
				//obtain the serialized value from the configuration xml file
				//based on the SerializeAs setting requested (string, provider specific or xml)
				if (setProp.SerializeAs == SettingsSerializeAs.String)
				{
					// The first setting with this name anywhere in the document is used, and
					// FirstChild is its value element. A missing node throws and falls back to the
					// default.
					string raw = XMLConfig.SelectSingleNode("//setting[@name='" + setProp.Name + "']").FirstChild.InnerText;
					ret = raw;
				}
				else if (setProp.SerializeAs == SettingsSerializeAs.ProviderSpecific)
				{
					// Returns the node stored inside <value>.
					XmlNode raw = XMLConfig.SelectSingleNode("//setting[@name='" + setProp.Name + "']").FirstChild.FirstChild;
					ret = raw;
				}
				else
				{
					//this reads the XML content inside the <value> node, checks it with the XmlSerializer and returns it as text.
					//only StringCollection is handled
					string propertyTypeName = setProp.PropertyType.ToString();
					string valueString = XMLConfig.SelectSingleNode("//setting[@name='" + setProp.Name + "']").FirstChild.InnerXml;

					// <value> content must read as a serialized string[]. Only StringCollection
					// properties get the text, which SettingsPropertyValue deserialises; every other
					// type gets "".
					XmlSerializer serializer = new XmlSerializer(typeof(string[]));
					string[] ret2 = (string[])serializer.Deserialize(new XmlTextReader(valueString, XmlNodeType.Element, null) { DtdProcessing = DtdProcessing.Prohibit, XmlResolver = null });
					switch (propertyTypeName)
					{
						case "System.Collections.Specialized.StringCollection":
							ret = valueString;
							break;
						default:
							ret = "";
							break;
					}
				}
			}
			catch (Exception)
			{
				// A default that is not null is returned; String settings get its text, others the
				// object itself.
				if (setProp.DefaultValue != null)
				{
					if (setProp.SerializeAs == SettingsSerializeAs.String)
					{
						ret = setProp.DefaultValue.ToString();
					}
					else
					{
						ret = setProp.DefaultValue;
					}
				}
				else
				{
					ret = "";
				}
			}
			return ret;

		}
		/// <summary>
		/// serialize and store the object passed in within the configuration XML file
		/// in the specified node.  Depending on the SerializeAs property, the storage method may vary.
		/// </summary>
		/// <param name="setProp"></param>
		private void SetSetting(SettingsPropertyValue setProp)
		{
			XmlNode node = null;
			try
			{
				node = XMLConfig.SelectSingleNode("//setting[@name='" + setProp.Name + "']");
			}
			catch (Exception)
			{
				// A failed query is treated like a missing node, so a new setting element is
				// appended.
				node = null;
			}
			if (node != null)
			{
				//this configuration object exists already so write the new configuration
				//out to the node.  This configuration may have been generated by the same application
				//serializing the object, a different application using the same configuration
				//storage or a migrated assembly that we want to import
				//update the XMLDocument with the serializedValue
				if (setProp.Property.SerializeAs == SettingsSerializeAs.ProviderSpecific)
				{
					//remove any childnodes if they exist
					node.FirstChild.RemoveAll();
					//append the imported node
					node.FirstChild.AppendChild(XMLConfig.ImportNode(setProp.SerializedValue as XmlNode, true));
				}
				else if (setProp.Property.SerializeAs == SettingsSerializeAs.String)
				{
					XmlAttribute newAttribute;
					//add the null marker attribute
					newAttribute = xmlDoc.CreateAttribute(NULLATTRIBUTE);
					if (setProp.PropertyValue != null)
					{
						newAttribute.Value = "false";
						//store the value
						node.FirstChild.InnerText = setProp.SerializedValue.ToString();
					}
					else
					{
						//set the null marker to true and do not store the value
						newAttribute.Value = "true";
						node.FirstChild.InnerText = "";
					}
					// Appending an attribute whose name already exists replaces the old one.
					node.Attributes.Append(newAttribute);
				}
				else
				{
					//placed code in here to clean up the string left by the XmlSerializer
					node.FirstChild.InnerXml =
						setProp.SerializedValue.ToString().Replace(@"<?xml version=""1.0"" encoding=""utf-16""?>", "");

				}
			}
			else
			{
				//this configuration object does not yet exist. Store it in the configuration
				//XML file under the current APP node as a new "setting" element
				XmlNode appNode = XMLConfig.SelectSingleNode("//" + APPNODE);
				//create element for the config SettingsProperty
				XmlElement setting = xmlDoc.CreateElement("setting");
				// assign the elements property and value attributes
				setting.SetAttribute("name", setProp.Name);
				// serializeAs is stored so InitializePropertyValues can rebuild the setting
				// without its definition.
				setting.SetAttribute("serializeAs", setProp.Property.SerializeAs.ToString());

				appNode.AppendChild(setting);
				//create the element to store the value in
				XmlElement valueElement = xmlDoc.CreateElement("value");
				if (setProp.Property.SerializeAs == SettingsSerializeAs.ProviderSpecific)
				{
					valueElement.AppendChild(XMLConfig.ImportNode(setProp.SerializedValue as XmlNode, true));
				}
				else if (setProp.Property.SerializeAs.ToString() == "String")
				{
					if (setProp.PropertyValue == null)
					{
						// A null value is stored as IsNull="true" with an empty <value>.
						setting.SetAttribute(NULLATTRIBUTE, "true");
					}
					else
					{
						//store the value
						setting.SetAttribute(NULLATTRIBUTE, "false");
						valueElement.InnerText = setProp.SerializedValue.ToString();
					}
				}
				else
				{
					//placed code in here to clean up the string left by the XmlSerializer
					valueElement.InnerXml =
						setProp.SerializedValue.ToString().Replace(@"<?xml version=""1.0"" encoding=""utf-16""?>", "");

				}
				setting.AppendChild(valueElement);
			}
		}
		private Type FindSerializerType(object propertyValue)
		{
			// A serializer must be registered for the type or a base type; otherwise the walk
			// reaches null and ContainsKey throws.
			Type objType = propertyValue.GetType();
			while (!_serializers.ContainsKey(objType))
				objType = objType.BaseType;
			return objType;
		}
		public ISettingsSerializer GetSerializer(Type propertyValueType)
		{
			Type objType = propertyValueType;
			// Returns the serializer of the nearest registered base class, or null if none.
			// Interfaces are not searched.
			while (objType != null &&
				!_serializers.ContainsKey(objType))
				objType = objType.BaseType;
			if (objType == null)
				return null;
			return _serializers[objType];
		}
		private ISettingsSerializer FindSerializer(string typeName)
		{
			foreach (var kvp in _serializers)
			{
				// Matches Type.ToString(), which is the full type name without the assembly.
				if (kvp.Key.ToString() == typeName)
					return kvp.Value;
			}
			throw new Exception("No corresponding settings serializer found.");
		}
		#region " Enumerating and Importing Settings from Other Files "
		/// <summary>
		/// This iterator will enumerate the settings stored under the current application node.
		/// </summary>
		/// <returns></returns>
		internal IEnumerable<SettingsPropertyValue> InitializePropertyValues()
		{
			XmlNode appNode = this.XMLConfig.SelectSingleNode("//" + this.APPNODE);
			if (appNode != null && appNode.HasChildNodes)
			{
				// This is a lazy iterator, so the file is read on the first MoveNext.
				for (System.Int32 z = 0; z < appNode.ChildNodes.Count; z++)
				{
					yield return InitializePropertyValueFromNode(appNode.ChildNodes[z]);
				}
			}
		}
		/// <summary>
		/// Gets a setting and creates an in-memory object representing it.
		/// </summary>
		/// <param name="xmlNode">The node to initialize the PSB object from.</param>
		/// <returns>The initialized PSB representing the given node in XML.</returns>
		private SettingsPropertyValue InitializePropertyValueFromNode(XmlNode xmlNode)
		{
			SettingsSerializeAs mySerializeAs = SettingsSerializeAs.String;
			// An unrecognized serializeAs value falls back to String, but the attribute itself
			// must exist.
			foreach (object s in Enum.GetValues(typeof(SettingsSerializeAs)))
				if (s.ToString() == xmlNode.Attributes["serializeAs"].Value)
				{
					mySerializeAs = (SettingsSerializeAs)s;
					break;
				}
			// The stored type is unknown, so each setting is rebuilt as a String property with an
			// empty default.
			SettingsProperty sp = new SettingsProperty(xmlNode.Attributes["name"].Value, typeof(String), this, false, "", mySerializeAs, new SettingsAttributeDictionary(), false, false);
			SettingsPropertyValue newpsb = new SettingsPropertyValue(sp);
			//check to see if the value is null
			if (mySerializeAs == SettingsSerializeAs.String)
			{
				// String settings must carry IsNull, which SetSetting always writes.
				if (xmlNode.Attributes[NULLATTRIBUTE].Value == "true")
					newpsb.PropertyValue = null;
				else if (xmlNode.FirstChild != null)
					newpsb.PropertyValue = xmlNode.FirstChild.InnerText;
			}
			if (mySerializeAs == SettingsSerializeAs.Xml)
				newpsb.PropertyValue = xmlNode.FirstChild.InnerXml;
			if (mySerializeAs == SettingsSerializeAs.ProviderSpecific)
			{
				newpsb.SerializedValue = xmlNode.FirstChild.FirstChild;
			}
			return newpsb;
		}
		#endregion
	}
}
