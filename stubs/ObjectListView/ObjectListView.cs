// Small working replacement for ObjectListView (BrightIdeasSoftware) on System.Windows.Forms.ListView: a list of model
// objects whose columns (OLVColumn) read the models by AspectName or getter; sorting by a column, grouping by a column
// (with AboutToCreateGroups), FormatRow, selection by model. Rows are kept in the list's Items in display order, so
// an item's Index is its place on screen. Written from its callers in Mww5G, WindowsControl and PluginAcessos.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace BrightIdeasSoftware
{
    public class TextOverlay
    {
        public string Text { get; set; }
    }

    public class ObjectListView : ListView, ISupportInitialize
    {
        public enum ColumnSelectBehaviour
        {
            None,
            InlineMenu,
            Submenu,
            ModelDialog
        }

        readonly List<object> models = new List<object>();
        OLVColumn alwaysGroupByColumn;

        public ObjectListView()
        {
            AllColumns = new List<OLVColumn>();
            OverlayText = new TextOverlay();
            SortGroupItemsByPrimaryColumn = true;
            PrimarySortOrder = SortOrder.Ascending;
            SecondarySortOrder = SortOrder.Ascending;
        }

        public event EventHandler<FormatRowEventArgs> FormatRow;
        public event EventHandler<CreateGroupsEventArgs> AboutToCreateGroups;

        /// <summary>Every column the list knows, shown or not; RebuildColumns shows the visible ones.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public List<OLVColumn> AllColumns { get; private set; }

        public TextOverlay OverlayText { get; private set; }
        public bool CellEditUseWholeCell { get; set; }
        public bool SelectColumnsOnRightClick { get; set; }
        public ColumnSelectBehaviour SelectColumnsOnRightClickBehaviour { get; set; }
        public bool SortGroupItemsByPrimaryColumn { get; set; }
        public bool UseExplorerTheme { get; set; }
        public bool UseNotifyPropertyChanged { get; set; }

        /// <summary>Kept as a setting: rows are always real items here.</summary>
        public new bool VirtualMode { get; set; }

        public OLVColumn PrimarySortColumn { get; set; }
        public SortOrder PrimarySortOrder { get; set; }
        public OLVColumn SecondarySortColumn { get; set; }
        public SortOrder SecondarySortOrder { get; set; }

        public OLVColumn AlwaysGroupByColumn
        {
            get { return alwaysGroupByColumn; }
            set { alwaysGroupByColumn = value; }
        }

        public new bool ShowGroups
        {
            get { return base.ShowGroups; }
            set
            {
                if (base.ShowGroups == value)
                    return;
                base.ShowGroups = value;
                BuildList();
            }
        }

        /// <summary>The model objects, in the order they are shown.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IList Objects
        {
            get
            {
                var list = new ArrayList(Items.Count);
                foreach (ListViewItem item in Items)
                    list.Add(((OLVListItem)item).RowObject);
                return list;
            }
            set { SetObjects(value); }
        }

        public virtual void SetObjects(IEnumerable collection)
        {
            models.Clear();
            if (collection != null)
                models.AddRange(collection.Cast<object>());
            BuildList();
        }

        public void AddObject(object modelObject)
        {
            if (modelObject == null)
                return;
            models.Add(modelObject);
            BuildList();
        }

        public void AddObjects(ICollection modelObjects)
        {
            if (modelObjects == null)
                return;
            models.AddRange(modelObjects.Cast<object>());
            BuildList();
        }

        public void RemoveObject(object modelObject)
        {
            if (models.Remove(modelObject))
                BuildList();
        }

        /// <summary>Shows the model's current values again (its row is added if the list lacks it).</summary>
        public void UpdateObject(object modelObject)
        {
            if (modelObject == null)
                return;
            UpdateObjects(new[] { modelObject });
        }

        public void UpdateObjects(ICollection modelObjects)
        {
            if (modelObjects == null)
                return;
            bool added = false;
            var known = new HashSet<object>(models);
            foreach (object model in modelObjects)
            {
                if (known.Add(model))
                {
                    models.Add(model);
                    added = true;
                }
            }
            if (added)
            {
                BuildList();
                return;
            }
            var itemOf = new Dictionary<object, OLVListItem>();
            foreach (ListViewItem item in Items)
            {
                object model = ((OLVListItem)item).RowObject;
                if (model != null)
                    itemOf[model] = (OLVListItem)item;
            }
            BeginUpdate();
            try
            {
                foreach (object model in modelObjects)
                {
                    OLVListItem item;
                    if (model != null && itemOf.TryGetValue(model, out item))
                        FillItem(item);
                }
            }
            finally
            {
                EndUpdate();
            }
        }

        /// <summary>Shows AllColumns' visible columns in the list, then the rows again.</summary>
        public void RebuildColumns()
        {
            BeginUpdate();
            try
            {
                Columns.Clear();
                Columns.AddRange(AllColumns.Where(c => c.IsVisible).Cast<ColumnHeader>().ToArray());
                BuildList();
            }
            finally
            {
                EndUpdate();
            }
        }

        public new void Sort()
        {
            BuildList();
        }

        public void Sort(OLVColumn columnToSort)
        {
            PrimarySortColumn = columnToSort;
            BuildList();
        }

        public void BuildList()
        {
            BuildList(true);
        }

        /// <summary>Makes the rows from the models: sorted, grouped when ShowGroups is on, formatted.</summary>
        public virtual void BuildList(bool shouldPreserveState)
        {
            var selected = new HashSet<object>(shouldPreserveState ? SelectedModels() : new List<object>());

            BeginUpdate();
            try
            {
                Items.Clear();
                base.Groups.Clear();

                OLVColumn groupColumn = ShowGroups ? (AlwaysGroupByColumn ?? PrimarySortColumn) : null;
                List<object> ordered;
                if (groupColumn == null || SortGroupItemsByPrimaryColumn)
                {
                    ordered = SortModels(models, PrimarySortColumn, PrimarySortOrder, SecondarySortColumn, SecondarySortOrder);
                }
                else
                {
                    // Rows of a group are ordered by the secondary sort column.
                    ordered = SecondarySortColumn != null
                        ? SortModels(models, SecondarySortColumn, SecondarySortOrder, null, SortOrder.None)
                        : SortModels(models, PrimarySortColumn, PrimarySortOrder, null, SortOrder.None);
                }

                var items = new List<OLVListItem>(ordered.Count);
                foreach (object model in ordered)
                    items.Add(new OLVListItem(model));

                if (groupColumn != null)
                    items = MakeGroups(items, groupColumn);

                for (int i = 0; i < items.Count; i++)
                    FillItem(items[i], i);

                Items.AddRange(items.ToArray());

                foreach (OLVListItem item in items)
                {
                    if (selected.Contains(item.RowObject))
                        item.Selected = true;
                }
                ResizeFreeSpaceFillingColumns();
            }
            finally
            {
                EndUpdate();
            }
        }

        List<OLVListItem> MakeGroups(List<OLVListItem> items, OLVColumn groupColumn)
        {
            var groups = new List<OLVGroup>();
            var byKey = new Dictionary<object, OLVGroup>();
            OLVGroup nullGroup = null;
            foreach (OLVListItem item in items)
            {
                object key = groupColumn.GetGroupKey(item.RowObject);
                OLVGroup group;
                if (key == null)
                {
                    if (nullGroup == null)
                    {
                        nullGroup = new OLVGroup(null, groupColumn.ConvertGroupKeyToTitle(null));
                        groups.Add(nullGroup);
                    }
                    group = nullGroup;
                }
                else if (!byKey.TryGetValue(key, out group))
                {
                    group = new OLVGroup(key, groupColumn.ConvertGroupKeyToTitle(key));
                    byKey.Add(key, group);
                    groups.Add(group);
                }
                group.Items.Add(item);
            }

            SortOrder groupOrder = groupColumn == PrimarySortColumn && PrimarySortOrder == SortOrder.Descending
                ? SortOrder.Descending : SortOrder.Ascending;
            var position = new Dictionary<OLVGroup, int>();
            for (int i = 0; i < groups.Count; i++)
                position[groups[i]] = i;
            groups.Sort((a, b) =>
            {
                int c = CompareValues(a.Key, b.Key);
                if (groupOrder == SortOrder.Descending)
                    c = -c;
                return c != 0 ? c : position[a].CompareTo(position[b]);
            });

            var args = new CreateGroupsEventArgs(groups);
            AboutToCreateGroups?.Invoke(this, args);
            if (args.Canceled)
                return items;

            var result = new List<OLVListItem>(items.Count);
            foreach (OLVGroup group in args.Groups)
            {
                var lvg = new ListViewGroup(group.Header ?? "");
                base.Groups.Add(lvg);
                foreach (OLVListItem item in group.Items)
                {
                    item.Group = lvg;
                    result.Add(item);
                }
            }
            return result;
        }

        static List<object> SortModels(List<object> source, OLVColumn first, SortOrder firstOrder, OLVColumn second, SortOrder secondOrder)
        {
            if (first == null || firstOrder == SortOrder.None)
            {
                first = second;
                firstOrder = secondOrder;
                second = null;
            }
            if (first == null || firstOrder == SortOrder.None)
                return new List<object>(source);

            var keyed = source.Select((m, i) => new SortKey
            {
                Model = m,
                Index = i,
                First = first.GetValue(m),
                Second = second != null && secondOrder != SortOrder.None ? second.GetValue(m) : null
            }).ToList();
            keyed.Sort((a, b) =>
            {
                int c = CompareValues(a.First, b.First);
                if (firstOrder == SortOrder.Descending)
                    c = -c;
                if (c == 0 && second != null && secondOrder != SortOrder.None)
                {
                    c = CompareValues(a.Second, b.Second);
                    if (secondOrder == SortOrder.Descending)
                        c = -c;
                }
                return c != 0 ? c : a.Index.CompareTo(b.Index);
            });
            return keyed.Select(k => k.Model).ToList();
        }

        class SortKey
        {
            public object Model;
            public int Index;
            public object First;
            public object Second;
        }

        static int CompareValues(object a, object b)
        {
            if (a is DBNull)
                a = null;
            if (b is DBNull)
                b = null;
            if (a == null || b == null)
                return a == null ? (b == null ? 0 : -1) : 1;
            if (a is string sa && b is string sb)
                return string.Compare(sa, sb, StringComparison.CurrentCultureIgnoreCase);
            if (a.GetType() == b.GetType() && a is IComparable ca)
                return ca.CompareTo(b);
            if (IsNumber(a) && IsNumber(b))
                return Convert.ToDecimal(a, CultureInfo.InvariantCulture).CompareTo(Convert.ToDecimal(b, CultureInfo.InvariantCulture));
            return string.Compare(Convert.ToString(a, CultureInfo.CurrentCulture), Convert.ToString(b, CultureInfo.CurrentCulture), StringComparison.CurrentCultureIgnoreCase);
        }

        static bool IsNumber(object o)
        {
            return o is int || o is long || o is short || o is byte || o is decimal || o is double || o is float
                || o is uint || o is ulong || o is ushort || o is sbyte;
        }

        void FillItem(OLVListItem item)
        {
            FillItem(item, item.Index);
        }

        /// <summary>Sets the row's texts and image from its model, then lets FormatRow colour it.</summary>
        void FillItem(OLVListItem item, int rowIndex)
        {
            object model = item.RowObject;
            int count = Math.Max(Columns.Count, 1);
            var texts = new string[count];
            for (int i = 0; i < Columns.Count; i++)
            {
                var column = Columns[i] as OLVColumn;
                texts[i] = column == null ? "" : column.GetStringValue(model);
            }
            item.SubItems.Clear();
            item.Text = texts[0] ?? "";
            for (int i = 1; i < count; i++)
                item.SubItems.Add(texts[i] ?? "");

            var firstColumn = Columns.Count > 0 ? Columns[0] as OLVColumn : null;
            object image = firstColumn == null ? null : firstColumn.GetImage(model);
            if (image is int index)
                item.ImageIndex = index;
            else if (image is string key)
                item.ImageKey = key;

            item.ForeColor = ForeColor;
            item.BackColor = BackColor;
            item.Font = Font;
            FormatRow?.Invoke(this, new FormatRowEventArgs(this, item, rowIndex));
        }

        public OLVListItem ModelToItem(object modelObject)
        {
            if (modelObject == null)
                return null;
            foreach (ListViewItem item in Items)
            {
                var olvItem = (OLVListItem)item;
                if (Equals(olvItem.RowObject, modelObject))
                    return olvItem;
            }
            return null;
        }

        // Mono's SelectedItems stays empty until the list has a window handle; the items know it before then.
        IEnumerable<ListViewItem> SelectedListItems()
        {
            if (IsHandleCreated || SelectedItems.Count > 0)
                return SelectedItems.Cast<ListViewItem>();
            return Items.Cast<ListViewItem>().Where(i => i.Selected);
        }

        List<object> SelectedModels()
        {
            return SelectedListItems().Select(i => ((OLVListItem)i).RowObject).ToList();
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object SelectedObject
        {
            get { OLVListItem item = SelectedItem; return item == null ? null : item.RowObject; }
            set { SelectObjects(value == null ? new object[0] : new[] { value }); }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IList SelectedObjects
        {
            get { return new ArrayList(SelectedModels()); }
            set { SelectObjects(value); }
        }

        public void SelectObjects(IList modelObjects)
        {
            var wanted = new HashSet<object>(modelObjects == null ? Enumerable.Empty<object>() : modelObjects.Cast<object>().Where(m => m != null));
            OLVListItem first = null;
            BeginUpdate();
            try
            {
                foreach (ListViewItem item in Items)
                {
                    bool select = wanted.Contains(((OLVListItem)item).RowObject);
                    if (item.Selected != select)
                        item.Selected = select;
                    if (select && first == null)
                        first = (OLVListItem)item;
                }
                if (first != null)
                    first.Focused = true;
            }
            finally
            {
                EndUpdate();
            }
        }

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public OLVListItem SelectedItem
        {
            get { return (OLVListItem)SelectedListItems().FirstOrDefault(); }
            set { SelectedObject = value == null ? null : value.RowObject; }
        }

        public void EnsureModelVisible(object modelObject)
        {
            OLVListItem item = ModelToItem(modelObject);
            if (item != null)
                item.EnsureVisible();
        }

        /// <summary>The row shown n-th from the top (rows are kept in display order).</summary>
        public OLVListItem GetNthItemInDisplayOrder(int n)
        {
            return n >= 0 && n < Items.Count ? (OLVListItem)Items[n] : null;
        }

        public int GetDisplayOrderOfItemIndex(int itemIndex)
        {
            return itemIndex;
        }

        /// <summary>A click on a sortable column's header sorts by it (again: the other way), before ColumnClick is raised.
        /// When the rows of groups are not ordered by the primary column, the click orders them within their groups.</summary>
        protected override void OnColumnClick(ColumnClickEventArgs e)
        {
            var column = e.Column >= 0 && e.Column < Columns.Count ? Columns[e.Column] as OLVColumn : null;
            if (column != null && column.Sortable)
            {
                if (ShowGroups && AlwaysGroupByColumn != null && !SortGroupItemsByPrimaryColumn)
                {
                    // Groups stay as they are; the rows within them take the clicked column's order.
                    SecondarySortOrder = column == SecondarySortColumn && SecondarySortOrder == SortOrder.Ascending ? SortOrder.Descending : SortOrder.Ascending;
                    SecondarySortColumn = column;
                }
                else
                {
                    PrimarySortOrder = column == PrimarySortColumn && PrimarySortOrder == SortOrder.Ascending ? SortOrder.Descending : SortOrder.Ascending;
                    PrimarySortColumn = column;
                }
                BuildList();
            }
            base.OnColumnClick(e);
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            ResizeFreeSpaceFillingColumns();
        }

        void ResizeFreeSpaceFillingColumns()
        {
            if (View != View.Details)
                return;
            var fillers = Columns.OfType<OLVColumn>().Where(c => c.FillsFreeSpace).ToList();
            if (fillers.Count == 0)
                return;
            int others = Columns.Cast<ColumnHeader>().Where(c => !(c is OLVColumn o && o.FillsFreeSpace)).Sum(c => c.Width);
            int free = ClientSize.Width - others - SystemInformation.VerticalScrollBarWidth;
            int each = free / fillers.Count;
            if (each < 20)
                return;
            foreach (OLVColumn column in fillers)
                column.Width = each;
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
            ResizeFreeSpaceFillingColumns();
        }
    }
}
