/*
 * Reads a public static field by name from an object's runtime type.
 */
using System.Linq;
using System.Reflection;

namespace PluginAcessos.Helpers
{
    public static class ReflectionHelper
    {
        public static object GetStaticFieldValue(object obj, string field)
        {
            if (obj == null)
                return null;

            // First throws when no public field has this name, and GetValue(null) suits only
            // static fields.
            var fi = obj.GetType().GetFields().First(f => f.Name == field);
            return fi.GetValue(null);
        }
    }
}
