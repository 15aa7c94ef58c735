/*
 * Turns a value into an XmlNode and applies an XmlNode onto an existing object.
 */
using System.Xml;

namespace AlleVia.Common.Persistence
{
    public interface ISettingsSerializer
    {
        XmlNode Serialize(object propertyValue);

        void Deserialize(XmlNode xmlNode, object objectToChange);
    }
}
