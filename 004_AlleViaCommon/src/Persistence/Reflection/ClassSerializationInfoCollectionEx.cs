/*
 * Extends the serialization-info registry for generic, tuple-like and set-like types. Registering
 * a generic type first registers each of its closed type arguments. Types implementing an
 * interface named ITuple or ISet`1 get a ClassSerializationInfoEx in Tuple or Set mode instead of
 * the base handling. When no attribute tag name is given, the name is recorded with an XML-safe
 * replacement built by XmlFormatterEx.
 */
using System;
using System.Collections.Generic;

namespace AlleVia.Common.Persistence.Reflection
{
    public class ClassSerializationInfoCollectionEx : ClassSerializationInfoCollection
    {
        public ClassSerializationInfoCollectionEx()
            : base()
        {
        }

        private void RegisterGenericParametersIfNeeded(Type type)
        {
            if (type == null)
                return;
            if (!type.IsGenericType)
                return;

            // Open parameters such as T in List<T> are skipped, so for List<int> only int is
            // registered.
            foreach (Type genericArgument in type.GetGenericArguments())
                if (!genericArgument.IsGenericParameter)
                    RegisterTypeIfNeeded(genericArgument);
        }

        public override ClassSerializationInfo RegisterType(Type type)
        {
            // The type arguments are registered before the type itself reaches the base
            // registration.
            RegisterGenericParametersIfNeeded(type);
            return base.RegisterType(type);
        }

        public override ClassSerializationInfo CreateSerializationInfo(Type type, string name, string keyProperty, SerializedClassAttribute attrib)
        {
            if (attrib == null || String.IsNullOrWhiteSpace(attrib.TagName))
                tagNameReplacements.Add(name, XmlFormatterEx.GenerateTypeXmlSafeName(type));

            // GetInterface matches by name, so any interface called ITuple or generic ISet
            // qualifies, whatever its namespace.
            if (type.GetInterface("ITuple") != null)
            {
                Type baseType = type;
                // Climbs to the topmost ancestor that still implements ITuple. If the type derives
                // from a tuple type, that ancestor is registered too.
                while (baseType.BaseType != null && baseType.BaseType.GetInterface("ITuple") != null)
                    baseType = baseType.BaseType;
                if (baseType != type)
                    RegisterTypeIfNeeded(baseType);
                return new ClassSerializationInfoEx(type, name, SerializeType.Tuple, keyProperty);
            }
            else if (type.GetInterface("ISet`1") != null)
            {
                return new ClassSerializationInfoEx(type, name, SerializeType.Set, keyProperty);
            }
            else
                return base.CreateSerializationInfo(type, name, keyProperty, attrib);
        }
    }
}
