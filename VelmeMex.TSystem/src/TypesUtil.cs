/*
 * Reports whether a type is Nullable<T>; reference types give false.
 */
using System;

namespace VelmeMex.TSystem
{
  public class TypesUtil
  {
    public static bool IsNullable(Type type)
    {
      if (Nullable.GetUnderlyingType(type) != null)
        return true;

      return false;
    }
  }
}
