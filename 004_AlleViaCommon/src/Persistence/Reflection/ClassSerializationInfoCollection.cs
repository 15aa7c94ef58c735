using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;

namespace AlleVia.Common.Persistence.Reflection
{
    /// <summary>
    /// Registry of the ClassSerializationInfo of every type the XML formatter meets, found by
    /// type, by type name and by tag.
    /// </summary>
    public class ClassSerializationInfoCollection
    {
        private static ClassSerializationInfoCollection _instance;

        public static ClassSerializationInfoCollection Instance => _instance ?? (_instance = new ClassSerializationInfoCollectionEx());

        /// <summary>
        /// Tag names to use instead of the name a type was registered under.
        /// </summary>
        protected Dictionary<string, string> tagNameReplacements = new Dictionary<string, string>();

        private readonly Dictionary<Type, ClassSerializationInfo> _byType = new Dictionary<Type, ClassSerializationInfo>();
        private readonly Dictionary<string, ClassSerializationInfo> _byName = new Dictionary<string, ClassSerializationInfo>();
        private readonly Dictionary<string, ClassSerializationInfo> _byTag = new Dictionary<string, ClassSerializationInfo>();

        public ClassSerializationInfoCollection()
        {
            Add(new ClassSerializationInfo(typeof(Color), "System.Drawing.Color", SerializeType.Parser, null, new ColorParser(), null));
            Add(new ClassSerializationInfo(typeof(Guid), "System.Guid", SerializeType.Parser, null, new GuidParser(), null));
            Add(new ClassSerializationInfo(typeof(Point), "System.Drawing.Point", SerializeType.Parser, null, new PointParser(), null));
            Add(new ClassSerializationInfo(typeof(Size), "System.Drawing.Size", SerializeType.Parser, null, new SizeParser(), null));
        }

        private void Add(ClassSerializationInfo info)
        {
            _byType[info.TargetType] = info;
            _byName[info.TargetType.FullName] = info;
            _byTag[info.TagName] = info;
        }

        /// <summary>
        /// Registers every type of the assembly marked [SerializedClass].
        /// </summary>
        public void RegisterAssembly(Assembly assembly)
        {
            foreach (Type type in assembly.GetTypes())
                if (type.IsDefined(typeof(SerializedClassAttribute), false) && !type.ContainsGenericParameters)
                    RegisterTypeIfNeeded(type);
        }

        public ClassSerializationInfo RegisterTypeIfNeeded(Type type)
        {
            ClassSerializationInfo info;
            return _byType.TryGetValue(type, out info) ? info : RegisterType(type);
        }

        /// <summary>
        /// Registers the type under its [SerializedClass] tag or its full name, then the types of
        /// its members.
        /// </summary>
        public virtual ClassSerializationInfo RegisterType(Type type)
        {
            var attrib = (SerializedClassAttribute)Attribute.GetCustomAttribute(type, typeof(SerializedClassAttribute), false);
            string name = attrib != null && !string.IsNullOrWhiteSpace(attrib.TagName) ? attrib.TagName : type.FullName;
            ClassSerializationInfo info = CreateSerializationInfo(type, name, null, attrib);
            string replacement;
            if (tagNameReplacements.TryGetValue(name, out replacement))
                info.TagName = replacement;
            Add(info);
            foreach (MemberSerializationInfo member in info.Members)
                RegisterTypeIfNeeded(member.GetTargetType());
            return info;
        }

        public void RegisterSimpleType(Type type, string tagName, SerializeType mode)
        {
            Add(new ClassSerializationInfo(type, tagName, mode, null, null, null));
        }

        /// <summary>
        /// Chooses the mode from what the type is: own binary form, enum, parsable, self
        /// deserialized, convertible, dictionary, list, or its members ([Serialized] ones for a
        /// [SerializedClass], public ones otherwise).
        /// </summary>
        public virtual ClassSerializationInfo CreateSerializationInfo(Type type, string name, string keyProperty, SerializedClassAttribute attrib)
        {
            SerializeType mode =
                typeof(IOwnSerialize).IsAssignableFrom(type) ? SerializeType.OwnSerialize :
                type.IsEnum ? SerializeType.Enum :
                typeof(IParsable).IsAssignableFrom(type) ? SerializeType.Parsable :
                typeof(ISelfDeserialized).IsAssignableFrom(type) ? SerializeType.SelfDeserialized :
                typeof(IConvertible).IsAssignableFrom(type) ? SerializeType.Convertable :
                typeof(IDictionary).IsAssignableFrom(type) ? SerializeType.KeyedList :
                typeof(IList).IsAssignableFrom(type) ? SerializeType.List :
                attrib != null ? SerializeType.Fields : SerializeType.Public;
            return new ClassSerializationInfo(type, name, mode, null, null, keyProperty);
        }

        public ClassSerializationInfo GetClassInfo(Type type)
        {
            return type == null ? null : RegisterTypeIfNeeded(type);
        }

        public ClassSerializationInfo GetClassInfo(string typeFullName)
        {
            ClassSerializationInfo info;
            return _byName.TryGetValue(typeFullName, out info) ? info : null;
        }

        /// <summary>
        /// The class of an XML node: the derivedType hint first, then the member's type, then the
        /// tag itself; null when none is known.
        /// </summary>
        public ClassSerializationInfo GetClassInfo(MemberSerializationInfo info, string name, string pfx)
        {
            ClassSerializationInfo result;
            if (pfx != null)
                return _byTag.TryGetValue(pfx, out result) ? result : null;
            if (info != null)
                return GetClassInfo(info.GetTargetType());
            return _byTag.TryGetValue(name, out result) ? result : null;
        }
    }
}
