using System;
using System.Xml.Linq;

namespace AlleVia.Common.Persistence
{
    /// <summary>
    /// Enables an UserObject for Serializing &amp; Deserializing with an XML-File
    /// (alterantiv to Serializable attribute).
    /// </summary>
    public interface IXStorable
    {
        void XRestore(XElement sourceElement);

        XElement XStore();
    }
}
