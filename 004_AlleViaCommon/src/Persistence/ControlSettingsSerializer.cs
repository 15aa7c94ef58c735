using System.Xml;
using System.Xml.Serialization;
using System.Windows.Forms;
using AlleVia.Common.Persistence;

namespace AlleVia.Common.Persistence
{
    /// <summary>
    /// Serializer for serializing and deserializing the control settings into xml format
    /// </summary>
    class ControlSettingsSerializer : ISettingsSerializer
    {
        #region ISettingsSerializer Members
        /// <summary>
        /// Serializes the control into an xml node
        /// </summary>
        /// <param name="propertyValue"></param>
        /// <returns></returns>
        public XmlNode Serialize(object propertyValue)
        {
            // propertyValue must be a Control; for any other object c is null and reading c.Text
            // throws.
            Control c = propertyValue as Control;
            XmlDocument doc = new XmlDocument();
            XmlElement root;
            XmlText text;

            XmlNode ndec = doc.CreateNode(XmlNodeType.XmlDeclaration, "", "");
            doc.AppendChild(ndec);

            root = doc.CreateElement("", "Control", "");
            text = doc.CreateTextNode("Control");
            root.AppendChild(text);
            doc.AppendChild(root);

            root = doc.CreateElement("", "Text", "");
            text = doc.CreateTextNode(c.Text);
            root.AppendChild(text);
            // Child 0 is the XML declaration, so Item(1) is the Control element; Text is nested
            // inside it, after the "Control" text node.
            doc.ChildNodes.Item(1).AppendChild(root);

            // The Control element is returned rather than the document, so the declaration is not
            // part of the result.
            return doc.ChildNodes.Item(1);
        }
        /// <summary>
        /// Deserializes object from xml node to preapred values
        /// </summary>
        /// <param name="xmlNode"></param>
        /// <param name="objectToChange"></param>
        public void Deserialize(XmlNode xmlNode, object objectToChange)
        {
            Control c = objectToChange as Control;

            // Children other than "Text" are skipped; if several Text elements occur, the last one
            // sets the control's text.
            for (int i = 0; i < xmlNode.ChildNodes.Count; i++)
            {
                switch (xmlNode.ChildNodes[i].Name)
                {
                    case "Text":
                        c.Text = xmlNode.ChildNodes[i].InnerText;
                        break;
                    default:
                        break;
                }
            }
        }
        #endregion
    }
}
