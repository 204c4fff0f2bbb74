/*
 * Holds a display name for an enum field. The name is given directly or read once, at
 * construction, from the resources named after a type.
 */
using System;
using System.Resources;

namespace Common;

[AttributeUsage(AttributeTargets.Field, AllowMultiple = false)]
class ResourceDescriptionAttribute (string name) : Attribute
{
    private readonly string _name = name;
    public ResourceDescriptionAttribute(Type resourseType, string name) : this(new ResourceManager(resourseType.Assembly.GetName().Name + "." + resourseType.Name, resourseType.Assembly).GetString(name)) { }
    public string Name => _name;
}
