/*
 * Reads a custom attribute of the requested type from the enum value's field.
 */
using System;
using System.Linq;

namespace Extensions {

public static class EnumExtensions {

public static TAttribute GetAttribute<TAttribute>(this Enum enumValue)
       where TAttribute : Attribute {
   // First throws if the member or attribute is absent.
   return (TAttribute)enumValue.GetType()
                              .GetMember(enumValue.ToString())
                              .First()
                              .GetCustomAttributes(typeof(TAttribute), false)
                              .First();
}

}

} // namespace
