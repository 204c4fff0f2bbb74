// Small working replacement for ObjectListView's OLVGroup (BrightIdeasSoftware): one group of rows, made from a
// group key, handed to AboutToCreateGroups before it is shown as a ListViewGroup. Written from its callers in Mww5G.
using System.Collections.Generic;

namespace BrightIdeasSoftware
{
    public class OLVGroup
    {
        public OLVGroup(object key, string header)
        {
            Key = key;
            Header = header;
            Items = new List<OLVListItem>();
        }

        public object Key { get; private set; }
        public string Header { get; set; }
        public IList<OLVListItem> Items { get; private set; }
    }
}
