/*
 * Lets an object hand back its serialized members as a dictionary.
 */
using System.Collections;
namespace AlleVia.Common.Persistence
{
    public interface ISelfDeserialized
    {
        IDictionary GetSerializedMembers();
    }
}
