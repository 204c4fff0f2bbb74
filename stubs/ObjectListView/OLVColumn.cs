// Small working replacement for ObjectListView's OLVColumn (BrightIdeasSoftware): a list column bound to a
// model member by name (AspectName) or by a getter, with the formatting, grouping and image getters the program sets.
// Written from its callers in Mww5G and PluginAcessos.
using System;
using System.Collections;
using System.Data;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    /// <summary>
    /// A list column that gets its values, text, group keys and images from the getters when they
    /// are set, and otherwise from the model member named by AspectName. In this stub, each part of
    /// that name is looked up as a column of a DataRowView or DataRow, as a key of a dictionary, or
    /// else as a public property, field or parameterless method. A part that cannot be found gives
    /// null.
    /// </summary>
    public delegate object AspectGetterDelegate(object rowObject);
    public delegate object ImageGetterDelegate(object rowObject);
    public delegate object GroupKeyGetterDelegate(object rowObject);
    public delegate string GroupKeyToTitleConverterDelegate(object groupKey);

    public class OLVColumn : ColumnHeader
    {
        public OLVColumn()
        {
            IsVisible = true;
            Sortable = true;
            Groupable = true;
            Hideable = true;
        }

        /// <summary>Name of the model's property, field or data column shown in this column ("A.B" follows a path).</summary>
        public string AspectName { get; set; }

        /// <summary>When set, gives the cell's value instead of AspectName.</summary>
        public AspectGetterDelegate AspectGetter { get; set; }

        /// <summary>Composite format for the value, e.g. "{0:00000}".</summary>
        public string AspectToStringFormat { get; set; }

        public bool IsVisible { get; set; }
        public bool Sortable { get; set; }
        public bool Groupable { get; set; }
        public bool Hideable { get; set; }

        /// <summary>The column takes the width left over by the other columns.</summary>
        public bool FillsFreeSpace { get; set; }

        public ImageGetterDelegate ImageGetter { get; set; }
        public GroupKeyGetterDelegate GroupKeyGetter { get; set; }
        public GroupKeyToTitleConverterDelegate GroupKeyToTitleConverter { get; set; }

        public object GetValue(object rowObject)
        {
            if (AspectGetter != null)
                return AspectGetter(rowObject);
            return GetAspectByName(rowObject, AspectName);
        }

        public string GetStringValue(object rowObject)
        {
            return ValueToString(GetValue(rowObject));
        }

        public string ValueToString(object value)
        {
            if (value == null || value is DBNull)
                return "";
            if (!string.IsNullOrEmpty(AspectToStringFormat))
            {
                try { return string.Format(AspectToStringFormat, value); }
                catch (FormatException) { }
            }
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        public object GetGroupKey(object rowObject)
        {
            if (GroupKeyGetter != null)
                return GroupKeyGetter(rowObject);
            object value = GetValue(rowObject);
            return value is DBNull ? null : value;
        }

        public string ConvertGroupKeyToTitle(object groupKey)
        {
            if (GroupKeyToTitleConverter != null)
                return GroupKeyToTitleConverter(groupKey);
            return ValueToString(groupKey);
        }

        public object GetImage(object rowObject)
        {
            return ImageGetter == null ? null : ImageGetter(rowObject);
        }

        internal static object GetAspectByName(object rowObject, string aspectName)
        {
            if (rowObject == null || string.IsNullOrEmpty(aspectName))
                return null;
            object current = rowObject;
            foreach (string part in aspectName.Split('.'))
            {
                if (current == null || current is DBNull)
                    return null;
                current = GetMember(current, part);
            }
            return current;
        }

        static object GetMember(object target, string name)
        {
            if (target is DataRowView drv)
                return drv.Row.Table.Columns.Contains(name) ? drv[name] : null;
            if (target is DataRow dr)
                return dr.Table.Columns.Contains(name) ? dr[name] : null;
            if (target is IDictionary dict)
                return dict.Contains(name) ? dict[name] : null;

            const BindingFlags flags = BindingFlags.Public | BindingFlags.Instance | BindingFlags.IgnoreCase;
            Type type = target.GetType();
            PropertyInfo prop = type.GetProperty(name, flags, null, null, Type.EmptyTypes, null);
            if (prop != null)
                return prop.GetValue(target, null);
            FieldInfo field = type.GetField(name, flags);
            if (field != null)
                return field.GetValue(target);
            MethodInfo method = type.GetMethod(name, flags, null, Type.EmptyTypes, null);
            if (method != null)
                return method.Invoke(target, null);
            return null;
        }
    }
}
