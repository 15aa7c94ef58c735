using System;
using System.Collections.Generic;

namespace AlleVia.Common.Persistence.Reflection
{
    /// <summary>
    /// Rebindable object must be notified of some event, e.g., after deserialization.
    /// </summary>
    public interface IRebindable
    {
        /// <summary>
        /// Attach delegates of given object to self instance
        /// </summary>
        void RebindDelegates(object anotherInstance);
    }

    /// <summary>
    /// Determines specific serializer behaviours.
    /// </summary>
    public enum SerializeMode
    {
        /// <summary>
        /// serialize structure as a key-value list
        /// </summary>
        KeyedList,
        /// <summary>
        /// serialize structure as a value list
        /// </summary>
        List,
        /// <summary>
        /// serialize structure as a key-value dictionary
        /// </summary>
        MemberTable,
        /// <summary>
        /// serialize structure as a text
        /// </summary>
        Text,
        /// <summary>
        /// serialize structure as a fields of a CLI instance
        /// </summary>
        Normal,
        OwnSerialize,
        Tuple,
        Set
    }

    /// <summary>
    /// type of serialization of an other class
    /// </summary>
    public enum SerializeType
    {
        /// <summary> an enum </summary>
        Enum,
        /// <summary> a list</summary>
        List,
        /// <summary>an key-value list</summary>
        KeyedList,
        /// <summary>custom convertable (use: Type, Func&lt;object,object&gt; conveter, Func&lt;object,object&gt; resconveter)</summary>
        Convertable,
        /// <summary>custom information (read the code, it is own implement)</summary>
        Custom,
        Fields, Public, Parser, Factory, Parsable, SelfDeserialized, OwnSerialize, Tuple, Set
    }
}
