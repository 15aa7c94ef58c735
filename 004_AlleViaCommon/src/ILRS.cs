/*
 * Declares a localized string lookup keyed by namespace, key and optional property. Each lookup
 * carries a default value and may name an explicit Language. Providers are registered through
 * AddProvider, each with a Recipe. The service also returns per-language translation tables and
 * texts for enum values, and exposes a current Language, a SAVEMODE flag and Save.
 */
using System;
using System.Collections.Generic;
using AlleVia.Common.LangResImpl;

namespace AlleVia.Common
{
    public interface ILRS
    {
        void AddProvider(ILRSProvider p, Recipe r);

        Language Language { get; set; }

        bool SAVEMODE { get; set; }

        string this[string key, string defaultValue] { get; }

        string this[string ns, string key, string defaultValue] { get; }

        string this[string ns, string key, string property, string defaultValue] { get; }

        string this[string key, string defaultValue, Language lang] { get; }

        string this[string ns, string key, string defaultValue, Language lang] { get; }

        IDictionary<Language, string> GetTranslations(string key);

        IDictionary<Language, string> GetTranslations(string ns, string key, string defaultValue);

        string GetStrUncoded(string ns, string id, string property, string defaultValue, Language lng);

        IDictionary<Language, string> GetEnumTranslations<TEnum>(string ns, TEnum value);

        string GetEnum<E>(string ns, E value);

        string GetEnum<E>(E value);

        string GetEnum(string ns, Type enumType, object value);

        void Save();
    }

    /// <summary>
    /// Yes_Break's value 3 equals Yes (1) plus Break (2).
    /// </summary>
    public enum LRSOption
    {
        No = 0,
        Yes = 1,
        Break = 2,
        Yes_Break = 3,
    }
}
