/*
 * Turns one type into serializable data and back, adding Tuple and Set modes to the base class
 * info. The constructor looks up info for each closed generic argument in the shared
 * ClassSerializationInfoCollection.Instance, and Tuple mode installs a TupleFactory. On
 * serialization, sets pass through unchanged. When a tuple is rebuilt, its argument types are
 * added to the data dictionary under "orderedItemsTypes" if that key is missing. For a subclass of
 * a tuple type, the topmost ITuple ancestor is built by the factory and its fields are copied into
 * a new instance of the subclass.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using AlleVia.Common.Persistence.Serialization;
using System.Reflection;

namespace AlleVia.Common.Persistence.Reflection
{
    public class ClassSerializationInfoEx : ClassSerializationInfo
    {
        /// <summary>
        /// Assigned only when the target type is generic; otherwise it stays null.
        /// </summary>
        protected List<ClassSerializationInfo> genericParameters;
        public IEnumerable<ClassSerializationInfo> GenericParameters
        {
            get
            {
                return genericParameters.Skip(0);
            }
        }

        public ClassSerializationInfoEx(Type type, string tagName, SerializeType mode, string keyPropertyName)
            : this(type, tagName, mode, null, null, keyPropertyName)
        {
        }

        public ClassSerializationInfoEx(Type type, string tagName, SerializeType mode)
            : this(type, tagName, mode, null, null, null)
        {
        }

        public ClassSerializationInfoEx(Type type, string tagName, SerializeType mode, IObjectFactory factory, IObjectParser parser, string keyPropertyName)
            : base(type, tagName, mode, factory, parser, keyPropertyName)
        {
            if (type.IsGenericType)
            {
                genericParameters = new List<ClassSerializationInfo>();

                // Each closed argument's info comes from the singleton collection, not from
                // whichever collection created this object.
                foreach (Type genericArgument in type.GetGenericArguments())
                    if (!genericArgument.IsGenericParameter)
                        genericParameters.Add(ClassSerializationInfoCollection.Instance.GetClassInfo(genericArgument));
            }

            if (mode == SerializeType.Tuple)
            {
                modeType = SerializeMode.Tuple;
                // Tuple mode replaces any factory passed in, so the TupleFactory both extracts
                // tuple data and rebuilds tuples.
                this.factory = new TupleFactory();
            }
            else if (mode == SerializeType.Set)
            {
                modeType = SerializeMode.Set;
            }
        }

        public override object GetSerializableData(object instance)
        {
            // Tuples are reduced to the factory's data, sets are returned as the instance itself,
            // and all other modes defer to the base.
            if (mode == SerializeType.Tuple)
                return factory.GetObjectData(instance);
            else if (mode == SerializeType.Set)
                return instance;
            else
                return base.GetSerializableData(instance);
        }

        public override object CreateObject(object data)
        {
            if (data == null)
                return null;

            else if (mode == SerializeType.Tuple)
            {
                // This is the same ancestor walk used at registration. For a class deriving from a
                // tuple type, it stops at that tuple type, so baseType differs from targetType.
                Type baseType = targetType;
                while (baseType.BaseType != null && baseType.BaseType.GetInterface("ITuple") != null)
                    baseType = baseType.BaseType;

                if (baseType == targetType)
                {
                    IDictionary dataDict = (IDictionary)data;
                    // The types are added only when the key is absent, so types already in the
                    // data win. The caller's dictionary is modified in place.
                    if (!dataDict.Contains("orderedItemsTypes") && genericParameters != null)
                        dataDict.Add("orderedItemsTypes", genericParameters.Select(classInfo => classInfo.TargetType).ToList());

                    return factory.CreateObject(dataDict);
                }
                else
                {
                    ClassSerializationInfoEx baseInfo = ClassSerializationInfoCollection.Instance.GetClassInfo(baseType) as ClassSerializationInfoEx;

                    IDictionary dataDict = (IDictionary)data;
                    // A subclass of a tuple type uses its ancestor's generic arguments, because
                    // the subclass itself need not be generic.
                    if (!dataDict.Contains("orderedItemsTypes") && baseInfo != null && baseInfo.genericParameters != null && baseInfo.genericParameters.Any())
                        dataDict.Add("orderedItemsTypes", baseInfo.GenericParameters.Select(classInfo => classInfo.TargetType).ToList());

                    object baseObject = factory.CreateObject(dataDict);

                    // The factory builds an instance of the ancestor type. Its non-public instance
                    // fields, as reported by that object's type, are then copied onto a fresh
                    // instance of the subclass.
                    object retVal = CreateInstance();
                    foreach (FieldInfo fi in baseObject.GetType().GetFields(BindingFlags.Instance | BindingFlags.NonPublic))
                        fi.SetValue(retVal, fi.GetValue(baseObject));
                    return retVal;
                }
            }
            else
                return base.CreateObject(data);
        }
    }
}
