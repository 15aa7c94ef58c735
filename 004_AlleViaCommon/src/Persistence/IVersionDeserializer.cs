/*
 * Deserialization callbacks: one takes a named version value, one supplies the Type for a named
 * missing field, and one receives that field's value.
 */
using System;
using AlleVia.Common.Persistence.Reflection;


namespace AlleVia.Common.Persistence
{
    public interface IVersionDeserializer
    {
        void HandleDeserVersion(string name, object value);
        Type GetTypeForMissingField(string name);
        void HandleMissingField(string name, object value);
    }
}
