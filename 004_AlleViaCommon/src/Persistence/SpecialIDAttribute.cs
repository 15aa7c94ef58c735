/*
 * Marker attribute carrying no data, applicable only to properties and fields.
 */
namespace AlleVia.Common.Persistence
{
    using System;

    [AttributeUsage(AttributeTargets.Property| AttributeTargets.Field)]
    public class SpecialIDAttribute : Attribute
    {
      public SpecialIDAttribute()
      {
      }
    }
}
