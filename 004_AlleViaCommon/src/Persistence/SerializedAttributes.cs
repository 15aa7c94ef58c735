using System;

namespace AlleVia.Common.Persistence
{
    /// <summary>
    /// Registers a class for the XML formatter under the given tag name.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Struct, Inherited = false)]
    public class SerializedClassAttribute : Attribute
    {
        public SerializedClassAttribute(string tagName)
        {
            TagName = tagName;
        }

        public string TagName { get; }
    }

    /// <summary>
    /// Marks a field or property the XML formatter writes, under the given name; a leading '@'
    /// writes it as an attribute.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field | AttributeTargets.Property)]
    public class SerializedAttribute : Attribute
    {
        public SerializedAttribute(string name)
        {
            Name = name;
        }

        public string Name { get; }
    }
}
