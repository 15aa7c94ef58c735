/*
 * Lists the types an object can be treated as by walking the BaseType chain; GetTypes joins the
 * interfaces, the runtime type and its ancestors into one array.
 */
namespace AlleVia.Common
{
    using System;
    using System.Collections;
    using System.Collections.Generic;

    internal static class ReflectionUtils
    {
        public static IEnumerable<Type> IterateBaseTypes(Type t)
        {
            // Stepping to the base first keeps t itself out, so a string yields only object.
            t = t.BaseType;
            while (t != null)
            {
                yield return t;
                t = t.BaseType;
            }
        }

        public static IEnumerable<Type> IterateTypes(Type t)
        {
            Type current = t;
            yield return current;

            current = current.BaseType;
            while (current != null)
            {
                yield return current;
                current = current.BaseType;
            }
        }

        public static Type[] GetTypes(object obj)
        {
            Type objType = obj.GetType();

            // Interfaces come first, then the runtime type, then ancestors nearest-first.
            List<Type> result = new List<Type>(objType.GetInterfaces());
            result.Add(objType);
            result.AddRange(IterateBaseTypes(objType));

            return result.ToArray();
        }
    }
}
