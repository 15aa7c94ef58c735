/*
 * Saves and restores a Windows Forms form's size and position as XML. Serialize builds a new
 * document with a declaration and a root element named "Control" that holds the text "Form" and
 * child elements Height, Width, Left and Top set to the form's current values, and it returns that
 * root element. Deserialize reads the child elements by name and parses each into the matching
 * form property.
 */
using System.Xml;

namespace AlleVia.Common.Persistence
{
    public class FormSettingsSerializer : ISettingsSerializer
    {
        #region IConfigurationSerializer Members

        XmlNode ISettingsSerializer.Serialize(object control)
        {
            XmlDocument xd = new XmlDocument();
            XmlNode docNode = xd.CreateNode(XmlNodeType.XmlDeclaration, "", "");
            xd.AppendChild(docNode);

            XmlElement controlElement = xd.CreateElement("", "Control", "");
            XmlText controlText = xd.CreateTextNode("Form");
            controlElement.AppendChild(controlText);
            xd.AppendChild(controlElement);
            //Height
            XmlElement heightElement = xd.CreateElement("", "Height", "");
            // The as cast gives null for anything that is not a Form, and reading Height from it
            // then throws NullReferenceException, so control must be a Form.
            XmlText heightText = xd.CreateTextNode((control as System.Windows.Forms.Form).Height.ToString());
            heightElement.AppendChild(heightText);
            //Width
            XmlElement widthElement = xd.CreateElement("", "Width", "");
            XmlText widthText = xd.CreateTextNode((control as System.Windows.Forms.Form).Width.ToString());
            widthElement.AppendChild(widthText);
            //X-Coordinate
            XmlElement leftElement = xd.CreateElement("", "Left", "");
            XmlText leftText = xd.CreateTextNode((control as System.Windows.Forms.Form).Left.ToString());
            leftElement.AppendChild(leftText);
            //Y-Coordinate
            XmlElement topElement = xd.CreateElement("", "Top", "");
            XmlText topText = xd.CreateTextNode((control as System.Windows.Forms.Form).Top.ToString());
            topElement.AppendChild(topText);

            // Index 1 is the Control element, because the declaration appended first takes index
            // 0.
            xd.ChildNodes.Item(1).AppendChild(heightElement);
            xd.ChildNodes.Item(1).AppendChild(widthElement);
            xd.ChildNodes.Item(1).AppendChild(leftElement);
            xd.ChildNodes.Item(1).AppendChild(topElement);
            return xd.ChildNodes.Item(1);//return the control node.
        }

        /// <summary>
        /// Elements with other names are ignored, and any of the four that are missing leave that
        /// property unchanged. int.Parse throws FormatException on text that is not an integer.
        /// objectToChange must be a Form, or setting a property on the null cast result throws.
        /// </summary>
        public void Deserialize(XmlNode xmlNode, object objectToChange)
        {
            System.Windows.Forms.Form form = objectToChange as System.Windows.Forms.Form;
            for (int i = 0; i < xmlNode.ChildNodes.Count; i++)
            {
                switch (xmlNode.ChildNodes[i].Name)
                {
                    case "Height":
                        form.Height = int.Parse(xmlNode.ChildNodes[i].InnerText);
                        break;
                    case "Width":
                        form.Width = int.Parse(xmlNode.ChildNodes[i].InnerText);
                        break;
                    case "Left":
                        form.Left = int.Parse(xmlNode.ChildNodes[i].InnerText);
                        break;
                    case "Top":
                        form.Top = int.Parse(xmlNode.ChildNodes[i].InnerText);
                        break;
                }
            }
        }

        #endregion
    }
}
