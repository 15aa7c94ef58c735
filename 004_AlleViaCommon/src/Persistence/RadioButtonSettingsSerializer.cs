/*
 * Saves and restores a RadioButton's Checked state as XML: Serialize builds a Control element
 * whose text is RadioButton and whose Checked child holds True or False, and Deserialize reads
 * that value back onto a control.
 */
using System;
using System.Windows.Forms;
using System.Xml;

namespace AlleVia.Common.Persistence{
    class RadioButtonSettingsSerializer : ISettingsSerializer {
        public XmlNode Serialize(object propertyValue){
            RadioButton control = propertyValue as RadioButton;
            //write XML declaration
            XmlDocument xmlDocument = new XmlDocument();
            XmlNode node = xmlDocument.CreateNode(XmlNodeType.XmlDeclaration, "", "");
            xmlDocument.AppendChild(node);
            //write root element <Control>
            XmlElement controlElement = xmlDocument.CreateElement("","Control","");
            XmlText nodeText = xmlDocument.CreateTextNode("RadioButton");
            controlElement.AppendChild(nodeText);
            xmlDocument.AppendChild(controlElement);
            //write element <Checked>
            XmlElement checkedElement = xmlDocument.CreateElement("", "Checked", "");
            nodeText = xmlDocument.CreateTextNode(control.Checked.ToString());
            checkedElement.AppendChild(nodeText);
            // Item(1) is the Control element, since the declaration is child 0.
            xmlDocument.ChildNodes.Item(1).AppendChild(checkedElement);
            // The returned element stays owned by xmlDocument.
            return xmlDocument.ChildNodes.Item(1);
        }

        public void Deserialize(XmlNode xmlNode,object objectToChange){
            RadioButton control = objectToChange as RadioButton;
            //run through all properties in the xmlnode
            for(Int32 j = 0; j <= xmlNode.ChildNodes.Count-1; j++) {
                switch(xmlNode.ChildNodes[j].Name) {
                    // Compared without case, so any text other than true reads as false; the
                    // RadioButton text node and unknown children are skipped.
                    case "Checked": control.Checked = xmlNode.ChildNodes[j].InnerText.ToUpper() == "TRUE" ? true : false; break;                    
                }
            }
        }
    }
}
