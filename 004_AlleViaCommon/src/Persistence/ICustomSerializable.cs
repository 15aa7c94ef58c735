/*
 * Hooks called around serialization and deserialization, plus a filter that decides each field by
 * name.
 */
namespace AlleVia.Common.Persistence
{
    public interface ICustomSerializable
    {
        void BeforeSerialize();
        void AfterSerialize();
        void BeforeDeserialize();
        void AfterDeserialize();
        bool ShouldSerialize(string fieldName);
    }
}
