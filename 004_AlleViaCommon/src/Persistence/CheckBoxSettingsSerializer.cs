/*
 * Saves and restores a CheckBox's checked state as a small XML element: a Control element holding
 * the text "CheckBox" and a Checked child containing True or False.
 */
using System;
using System.Xml;
using System.Windows.Forms;

namespace AlleVia.Common.Persistence
{
	class CheckBoxSettingsSerializer: ISettingsSerializer
	{
		public CheckBoxSettingsSerializer()
		{
		}
		
		#region IsettingsSerializer Members

		public XmlNode Serialize(object propertyValue)
		{
			CheckBox chb=propertyValue as CheckBox;
			
			XmlDocument doc = new XmlDocument();
			
			//Create the new node	
			XmlNode docNode = doc.CreateNode(XmlNodeType.XmlDeclaration,"","");
			doc.AppendChild(docNode);
			
			XmlElement controlName= doc.CreateElement("", "Control", "");
			XmlText xmlText=doc.CreateTextNode("CheckBox");
			controlName.AppendChild(xmlText);
			doc.AppendChild(controlName);
			XmlElement checkValue= doc.CreateElement("", "Checked", "");
			xmlText=doc.CreateTextNode(chb.Checked.ToString());
			checkValue.AppendChild(xmlText);
			
			// Item(0) is the XML declaration, so Item(1) is the Control element.
			doc.ChildNodes.Item(1).AppendChild(checkValue);
			
			return doc.ChildNodes.Item(1);
		}

		public void Deserialize(XmlNode xmlNode, object objectToChange)
		{
			CheckBox chb=objectToChange as CheckBox;

			for (int i=0;i<xmlNode.ChildNodes.Count;i++)
			{
				switch (xmlNode.ChildNodes[i].Name)
				{
					case "Checked":
					// Compares without regard to case because bool.ToString writes "True" or
					// "False"; child elements other than Checked are ignored.
					chb.Checked=xmlNode.ChildNodes[i].InnerText.ToUpper()=="TRUE";
					break;
				}

			}
		}

		#endregion
	}
}
