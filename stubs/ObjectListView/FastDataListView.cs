// Small working replacement for ObjectListView's FastDataListView (BrightIdeasSoftware): an ObjectListView whose rows
// can come from a data source (DataSet, DataTable, DataView or list); each row is a DataRowView read by AspectName.
// Written from its callers in PluginAcessos (UserProfiles).
using System.Collections;
using System.Data;

namespace BrightIdeasSoftware
{
    public class FastDataListView : ObjectListView
    {
        object dataSource;

        public object DataSource
        {
            get { return dataSource; }
            set
            {
                dataSource = value;
                SetObjects(RowsOf(value));
            }
        }

        static IEnumerable RowsOf(object source)
        {
            if (source is DataSet ds)
                source = ds.Tables.Count > 0 ? ds.Tables[0] : null;
            if (source is DataTable table)
                return table.DefaultView;
            return source as IEnumerable;
        }
    }
}
