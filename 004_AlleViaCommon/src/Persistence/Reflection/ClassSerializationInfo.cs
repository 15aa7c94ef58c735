using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;

namespace AlleVia.Common.Persistence.Reflection
{
    /// <summary>
    /// How the XML formatter writes and rebuilds one type: its tag, its mode and its members.
    /// </summary>
    public class ClassSerializationInfo
    {
        /// <summary>
        /// Separates the derived type's tag from the member name in GetTagName's result.
        /// </summary>
        public const char typeDelim = '|';

        protected Type targetType;
        protected SerializeType mode;
        protected SerializeMode modeType;
        protected IObjectFactory factory;
        protected IObjectParser parser;
        protected List<MemberSerializationInfo> members = new List<MemberSerializationInfo>();

        public ClassSerializationInfo(Type type, string tagName, SerializeType mode, IObjectFactory factory, IObjectParser parser, string keyPropertyName)
        {
            targetType = type;
            TagName = tagName;
            this.mode = mode;
            this.factory = factory;
            this.parser = parser;
            KeyPropertyName = keyPropertyName;
            modeType = ModeOf(mode);
            if (mode == SerializeType.Fields || mode == SerializeType.Public)
                members.AddRange(FindMembers(type, mode));
        }

        public Type TargetType => targetType;
        public string TagName { get; set; }
        public string KeyPropertyName { get; }
        public SerializeMode SerializationModeType => modeType;
        public IEnumerable<MemberSerializationInfo> Members => members;

        /// <summary>
        /// The object last created by CreateInstance, while its members are read.
        /// </summary>
        public object Instance { get; protected set; }

        private static SerializeMode ModeOf(SerializeType mode)
        {
            switch (mode)
            {
                case SerializeType.Enum:
                case SerializeType.Convertable:
                case SerializeType.Parser:
                case SerializeType.Parsable: return SerializeMode.Text;
                case SerializeType.List: return SerializeMode.List;
                case SerializeType.KeyedList: return SerializeMode.KeyedList;
                case SerializeType.Factory:
                case SerializeType.SelfDeserialized: return SerializeMode.MemberTable;
                case SerializeType.OwnSerialize: return SerializeMode.OwnSerialize;
                case SerializeType.Tuple: return SerializeMode.Tuple;
                case SerializeType.Set: return SerializeMode.Set;
                default: return SerializeMode.Normal;
            }
        }

        /// <summary>
        /// Fields: the fields and properties marked [Serialized]. Public: public fields and
        /// public read/write properties, except [NonSerialized] fields.
        /// </summary>
        private static IEnumerable<MemberSerializationInfo> FindMembers(Type type, SerializeType mode)
        {
            const BindingFlags all = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
            if (mode == SerializeType.Fields)
                return type.GetFields(all).Cast<MemberInfo>().Concat(type.GetProperties(all))
                    .Where(m => m.IsDefined(typeof(SerializedAttribute), true))
                    .Select(m => new MemberSerializationInfo(m, ((SerializedAttribute)m.GetCustomAttributes(typeof(SerializedAttribute), true)[0]).Name));
            return type.GetFields(BindingFlags.Instance | BindingFlags.Public).Where(f => !f.IsNotSerialized && !f.IsInitOnly).Cast<MemberInfo>()
                .Concat(type.GetProperties(BindingFlags.Instance | BindingFlags.Public).Where(p => p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0))
                .Select(m => new MemberSerializationInfo(m, m.Name));
        }

        public MemberSerializationInfo GetMemberInfo(string name, bool ignoreCase)
        {
            return members.FirstOrDefault(m => string.Equals(m.Name, name, ignoreCase ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal));
        }

        /// <summary>
        /// The type an older file's unknown member had, as the object being read tells it.
        /// </summary>
        public Type RequestMissingType(string name)
        {
            return (Instance as IVersionDeserializer)?.GetTypeForMissingField(name);
        }

        public object CreateInstance()
        {
            return Instance = Activator.CreateInstance(targetType, true);
        }

        /// <summary>
        /// Rebuilds a value from what GetSerializableData gave: text in Text mode, the member
        /// dictionary in MemberTable mode.
        /// </summary>
        public virtual object CreateObject(object data)
        {
            switch (mode)
            {
                case SerializeType.Enum: return Enum.Parse(targetType, (string)data);
                case SerializeType.Convertable: return Convert.ChangeType(data, targetType, CultureInfo.InvariantCulture);
                case SerializeType.Parser: return parser.ParseObject((string)data);
                case SerializeType.Parsable:
                    var parsable = (IParsable)CreateInstance();
                    parsable.Parse((string)data);
                    return parsable;
                case SerializeType.Factory: return factory.CreateObject((IDictionary)data);
                case SerializeType.SelfDeserialized:
                    return Activator.CreateInstance(targetType, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null,
                        new object[] { new SerializerMemberData((IDictionary)data) }, null);
                default: return data;
            }
        }

        public virtual object GetSerializableData(object instance)
        {
            switch (mode)
            {
                case SerializeType.Enum: return instance.ToString();
                case SerializeType.Convertable: return ((IConvertible)instance).ToString(CultureInfo.InvariantCulture);
                case SerializeType.Parser: return parser.GetParsableText(instance);
                case SerializeType.Parsable: return ((IParsable)instance).ToParsableText();
                case SerializeType.Factory: return factory.GetObjectData(instance);
                case SerializeType.SelfDeserialized: return ((ISelfDeserialized)instance).GetSerializedMembers();
                default: return instance;
            }
        }

        public object GetMemberValue(object obj, string name)
        {
            return GetMemberInfo(name, false).GetValue(obj);
        }

        /// <summary>
        /// A name the class no longer has goes to the object's IVersionDeserializer, if any.
        /// </summary>
        public void SetMemberValue(object obj, string name, object value)
        {
            MemberSerializationInfo member = GetMemberInfo(name, false);
            if (member != null)
                member.SetValue(obj, value);
            else
                (obj as IVersionDeserializer)?.HandleMissingField(name, value);
        }

        /// <summary>
        /// The member's name, or "&lt;tag of the value's type&gt;|&lt;member name&gt;" when the value is
        /// of another type than the member; the class's tag for values outside a member.
        /// </summary>
        public virtual string GetTagName(MemberSerializationInfo info, object obj)
        {
            if (info == null)
                return TagName;
            if (info.XmlAttribute || obj == null || obj.GetType() == info.GetTargetType())
                return info.Name;
            return TagName + typeDelim + info.Name;
        }
    }

    /// <summary>
    /// One field or property the formatter writes.
    /// </summary>
    public class MemberSerializationInfo
    {
        public MemberSerializationInfo(MemberInfo target, string name)
        {
            Target = target;
            XmlAttribute = name.StartsWith("@");
            Name = name.TrimStart('@');
            SpecialIDSer = target.IsDefined(typeof(SpecialIDAttribute), true);
        }

        public MemberInfo Target { get; }
        public string Name { get; }
        public bool XmlAttribute { get; }
        public bool SpecialIDSer { get; }

        /// <summary>
        /// Whether an ICustomSerializable owner is asked through ShouldSerialize.
        /// </summary>
        public bool ShouldAskForSer { get; set; } = true;

        public Type GetTargetType() => (Target as FieldInfo)?.FieldType ?? ((PropertyInfo)Target).PropertyType;

        public object GetValue(object obj) => Target is FieldInfo ? ((FieldInfo)Target).GetValue(obj) : ((PropertyInfo)Target).GetValue(obj, null);

        public void SetValue(object obj, object value)
        {
            if (Target is FieldInfo)
                ((FieldInfo)Target).SetValue(obj, value);
            else
                ((PropertyInfo)Target).SetValue(obj, value, null);
        }
    }
}
