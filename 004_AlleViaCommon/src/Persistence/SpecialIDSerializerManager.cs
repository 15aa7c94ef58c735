namespace AlleVia.Common.Persistence
{

    /// <summary>
    /// Introduces a way to map persistable object ids into original runtime ids and vice versa.
    /// </summary>
    /// <remarks>Just an example: File location after creation of persistent content</remarks>
    public static class SpecialIDSerializerManager
    {
        
        /// <summary>
        /// One converter is shared process-wide.
        /// </summary>
        static ISpecialIDSerializer fm;

        public static ISpecialIDSerializer CurrentSerializer
        {
          get
          {
            return fm; 
          }
          set
          {
            fm = value;
          }

        }

        /// <summary>
        /// Without a converter, or when it returns null, the runtime ID is saved unchanged.
        /// </summary>
        public static string CreatePersistableID(string originValue, string propertyName, object container)
        {
          if (CurrentSerializer == null)
            return originValue;

          string r = CurrentSerializer.CreatePersistableID(originValue, propertyName, container);
          return r ?? originValue;
        }

        public static string RestoreRuntimeID(string value, string propertyName, object container)
        {
          // Without a converter this yields the saved value; a null converter result
          // keeps the saved value.
          if (CurrentSerializer == null)
            return value;

          string r = CurrentSerializer.RestoreRuntimeID(value, propertyName, container);
          return r ?? value;
        }
    }
}
