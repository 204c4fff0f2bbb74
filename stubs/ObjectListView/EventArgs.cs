// Small working replacement for ObjectListView's event arguments (BrightIdeasSoftware): FormatRowEventArgs (one row
// about to be shown) and CreateGroupsEventArgs (the groups about to be shown). Written from their callers in Mww5G.
using System;
using System.Collections.Generic;

namespace BrightIdeasSoftware
{
    public class FormatRowEventArgs : EventArgs
    {
        public FormatRowEventArgs(ObjectListView listView, OLVListItem item, int rowIndex)
        {
            ListView = listView;
            Item = item;
            RowIndex = rowIndex;
        }

        public ObjectListView ListView { get; private set; }
        public OLVListItem Item { get; private set; }
        public object Model { get { return Item.RowObject; } }
        public int RowIndex { get; private set; }
    }

    public class CreateGroupsEventArgs : EventArgs
    {
        public CreateGroupsEventArgs(IList<OLVGroup> groups)
        {
            Groups = groups;
        }

        public IList<OLVGroup> Groups { get; private set; }
        public bool Canceled { get; set; }
    }
}
