using System.Collections.Generic;
using System.Linq;
using System.Collections;


namespace AlleVia.Common.Persistence
{
    public interface IObjectFactory
    {
        /// <summary>
        /// Create an object using the data found in the provided dictionary
        /// </summary>
        object CreateObject(IDictionary members);

        /// <summary>
        /// Extract instance values from passed instance
        /// </summary>
        IDictionary GetObjectData(object instance);
    }
}
