/*
 * Converts an ID between its runtime and persisted forms, given the property name and its
 * container object.
 */
namespace AlleVia.Common.Persistence
{
    public interface ISpecialIDSerializer
    {
        string CreatePersistableID(string originValue, string propertyName, object container);
        string RestoreRuntimeID(string value, string propertyName, object container);
    }
}
