// Small working replacement for ObjectListView's OLVListItem (BrightIdeasSoftware): a list row that knows its model object.
// Written from its callers in Mww5G.
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public class OLVListItem : ListViewItem
    {
        public OLVListItem(object rowObject)
        {
            RowObject = rowObject;
        }

        public object RowObject { get; set; }
    }
}
