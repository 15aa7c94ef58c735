/*
 * Finds the method on a type that has another method's name and exact parameter types.
 */
namespace AlleVia.Common.Persistence.Reflection
{
  using System;
  using System.Linq;
  using System.Reflection;

  public static class Extensions
  {
    public static MethodInfo FindCompatibleMethod(this Type type, MethodInfo method)
    {
      if(method == null)
        throw new ArgumentNullException("method");

      // Returns null when no public method matches.
      return type.GetMethod(method.Name, method.GetParameters().Select(parameterInfo => parameterInfo.ParameterType).ToArray());
    }
  }
}
