/*
 * Lets a user view and edit which accesses a profile holds, by picking a module in a tree and
 * checking items in a list. Profile data is loaded into three in-memory lists when ProfileId is
 * set, or with no profile on Load. Load then builds the module tree and puts the web groups under
 * the web module. Selecting a node fills the list from one of those lists, chosen by the node's ID
 * or table, and each check change is written straight into the item's HasAcesses, so callers read
 * the edits through Acessos, Armazens and Series.
 */
using PluginAcessos.Models;
using PluginAcessos.Services;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using PluginAcessos.Helpers;

namespace PluginAcessos
{
    public class EditorAcessos : UserControl
    {
        /// <summary>
        /// Filled only by LoadFromDb. List rows hold these same objects in their Tag, which is how
        /// check changes reach them.
        /// </summary>
        private readonly List<AcessoItemModel> _acessos = new List<AcessoItemModel>();
        private readonly List<AcessoItemModel> _armazens = new List<AcessoItemModel>();
        private readonly List<AcessoItemModel> _tipos = new List<AcessoItemModel>();

        /// <summary>
        /// Set for the length of each fill or reload, and cleared in a finally block so an
        /// exception from the service still resets it. checkBox1_CheckedChanged and
        /// lvAcessos_ItemCheck skip their work while it is set.
        /// </summary>
        private bool _isLoading;
        /// <summary>
        /// Changing this does not refresh the visible controls; the next node selection does. Load
        /// also forces it on for an admin profile.
        /// </summary>
        private bool _readOnly;

        private IContainer components = null;
        private Label unselectLabel;
        private CheckBox checkBox1;
        private ListView lvAcessos;
        private ColumnHeader columnHeader1;
        private ColumnHeader columnHeader2;
        private TreeView tvModulos;
        private Label selectLabel;

        public bool ReadOnly
        {
            get { return _readOnly; }
            set { _readOnly = value; }
        }

        private int? _profileId;
        /// <summary>
        /// Setting a non-null value reloads all three lists at once, even before Load has run.
        /// Setting null only stores it.
        /// </summary>
        public int? ProfileId
        {
            get
            {
                return _profileId;
            }
            set
            {
                _profileId = value;
                if (ProfileId != null)
                    LoadFromDb(ProfileId);
            }
        }
    

        /// <summary>
        /// Read-only wrappers over the live lists: items can't be added or removed through them,
        /// but each item's HasAcesses reflects the latest checks.
        /// </summary>
        internal IList<AcessoItemModel> Acessos { get { return _acessos.AsReadOnly(); } }
        internal IList<AcessoItemModel> Armazens { get { return _armazens.AsReadOnly(); } }
        internal IList<AcessoItemModel> Series { get { return _tipos.AsReadOnly(); } }

        /// <summary>
        /// Adds one node per module, depth first, with the module as Tag so tvModulos_AfterSelect
        /// can read it back.
        /// </summary>
        private void FillTree(List<AcessoModuloModel> tree, TreeNodeCollection nodes)
        {
            foreach (var item in tree)
            {
                var node = nodes.Add(item.Descr);
                node.Tag = item;
                FillTree(item.Filhos, node.Nodes);
            }
        }

        /// <summary>
        /// Lists the non-web accesses whose IdModuloMww equals the node's ID and sets the bulk
        /// checkbox to match: it is checked only if every row is checked. With no rows All is true,
        /// so the box ends up checked.
        /// </summary>
        private void FillTorneLinAcesses(AcessoModuloModel node)
        {
            _isLoading = true;
            try
            {
                lvAcessos.Items.Clear();
                var coll = _acessos.Where(a => !a.IsWeb).Where(a => node.ID == a.IdModuloMww).Select(l => new ListViewItem(new[] { l.Codigo, l.Descricao })
                {
                    Checked = l.HasAcesses,
                    Tag = l
                }).Distinct();

                lvAcessos.Items.AddRange(coll.ToArray());
                if (coll.All(c => c.Checked))
                {
                    selectLabel.Hide();
                    checkBox1.Checked = true;
                    unselectLabel.Show();
                }
                else
                {
                    unselectLabel.Hide();
                    selectLabel.Show();
                    checkBox1.Checked = false;
                }
            }
            finally
            {
                _isLoading = false;
            }
        }
        /// <summary>
        /// Works like FillTorneLinAcesses but for web accesses, matching the node's idWeb against
        /// the item's GrupoWeb.
        /// </summary>
        private void FillWebAcesses(AcessoModuloModel node)
        {
            _isLoading = true;
            try
            {
                lvAcessos.Items.Clear();

                var coll = _acessos.Where(a => a.IsWeb).Where(a => node.idWeb == a.GrupoWeb).Select(l => new ListViewItem(new[] { l.Codigo, l.Descricao })
                {
                    Checked = l.HasAcesses,
                    Tag = l
                }).Distinct();

                lvAcessos.Items.AddRange(coll.ToArray());
                if (coll.All(c => c.Checked))
                {
                    selectLabel.Hide();
                    checkBox1.Checked = true;
                    unselectLabel.Show();
                }
                else
                {
                    selectLabel.Show();
                    checkBox1.Checked = false;
                    unselectLabel.Hide();
                }
            }
            finally
            {
                _isLoading = false;
            }

        }
        /// <summary>
        /// Lists every warehouse when the node's Tabela is "AcessosArz", and every entry of _tipos
        /// otherwise, with no filtering by node. The bulk checkbox is cleared rather than derived
        /// from the rows.
        /// </summary>
        private void FillArmazens(AcessoModuloModel node)
        {
            _isLoading = true;
            try
            {
                lvAcessos.Items.Clear();
                checkBox1.Checked = false;
                if (node.Tabela == "AcessosArz")
                {
                    var items = _armazens.Select(l => new ListViewItem(new[] { l.Codigo, l.Descricao })
                    {
                        Checked = l.HasAcesses,
                        Tag = l
                    }).Distinct();
                    lvAcessos.Items.AddRange(items.ToArray());
                }
                else
                {
                    var items = _tipos.Select(l => new ListViewItem(new[] { l.Codigo, l.Descricao })
                    {
                        Checked = l.HasAcesses,
                        Tag = l
                    }).Distinct();
                    lvAcessos.Items.AddRange(items.ToArray());
                }
            }
            finally
            {
                _isLoading = false;
            }
        }

        /// <summary>
        /// Discards the current lists and selection, then refetches from AcessosService for the
        /// given profile, or with null when none is given. Both branches hide the bulk controls;
        /// they reappear on the next node selection.
        /// </summary>
        private void LoadFromDb(int? idPerfil = null)
        {
            _isLoading = true;
            try
            {
                lvAcessos.Items.Clear();
                tvModulos.SelectedNode = null;

                _tipos.Clear();
                _armazens.Clear();
                _acessos.Clear();

                var acc = AcessosService.GetAllAcesses(idPerfil);
                var arm = AcessosService.GetAllArmaz(idPerfil);
                var tipos = AcessosService.GetAllTiposOt(idPerfil);

                _tipos.AddRange(tipos);
                _armazens.AddRange(arm);
                _acessos.AddRange(acc);

                if (ReadOnly)
                {
                    selectLabel.Hide();
                    unselectLabel.Hide();
                    checkBox1.Hide();
                }
                else
                {
                    selectLabel.Hide();
                    checkBox1.Hide();
                    unselectLabel.Hide();
                }
            }
            finally
            {
                _isLoading = false;
            }
        }

        /// <summary>
        /// Same as setting ProfileId, so it reloads immediately.
        /// </summary>
        public void CarregarPerfil(int idPerfil)
        {
            ProfileId = idPerfil;
        }

        /// <summary>
        /// The bulk controls stay hidden until a node is chosen.
        /// </summary>
        public EditorAcessos()
        {
            InitializeComponent();

            selectLabel.Hide();
            unselectLabel.Hide();
            checkBox1.Hide();
        }

        /// <summary>
        /// The theme calls run on every Load, but the data part is skipped in the designer. Data is
        /// loaded here only when no ProfileId was set beforehand, since the setter has already
        /// loaded it otherwise.
        /// </summary>
        private void EditorAcessos_Load(object sender, EventArgs e)
        {
            UxTheme.SetWindowTheme(lvAcessos.Handle, "Explorer", null);
            UxTheme.SetWindowTheme(tvModulos.Handle, "Explorer", null);
            lvAcessos.HeaderStyle = ColumnHeaderStyle.None;

            if (!DesignMode)
            {


                if (ProfileId != null)
                {
                    // An admin profile is shown but cannot be edited. The check runs only if the
                    // caller did not already set ReadOnly.
                    if (!ReadOnly && AcessosService.IsPerfilAdmin(ProfileId.Value))
                    {
                        ReadOnly = true;
                    }
                }
                else
                    LoadFromDb();

                var modulos = AcessosService.GetAcessosAutorizacaoModulo();
                // ToTree fills every module's Filhos from the flat list. The web module's Filhos
                // is overwritten just below, so its children from the module list are replaced.
                var tree = modulos.ToTree();

                // First throws if no module is named "TorneLin Web". Its children are replaced by
                // the web groups from the service before the tree is built.
                var webItem = modulos.First(x => x.Descr == "TorneLin Web");
                var webItems = AcessosService.GetWebAcessosByGrupo(webItem.ID);

                webItem.Filhos = webItems;

                FillTree(tree, tvModulos.Nodes);
            }
        }

        /// <summary>
        /// Writes the row's new state into its model, for user clicks and bulk changes alike.
        /// </summary>
        private void lvAcessos_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            var item = (AcessoItemModel)e.Item.Tag;
            if (item != null)
            {
                item.HasAcesses = e.Item.Checked;
            }
        }

        /// <summary>
        /// Picks the list by node: ID 0 shows web accesses even if Tabela is set, a non-empty
        /// Tabela shows warehouses or types, and anything else shows module accesses. The bulk
        /// controls show only when editing is allowed and no load is running, and the module with
        /// ID 1 never shows them. Column widths change with the kind, for example 60 and 200 for
        /// table nodes.
        /// </summary>
        private void tvModulos_AfterSelect(object sender, TreeViewEventArgs e)
        {
            var modulo = (AcessoModuloModel)e.Node.Tag;

            if (modulo.ID == 0)
            {
                FillWebAcesses(modulo);
                columnHeader1.Width = 20;
                if (!_isLoading && !ReadOnly)
                {
                    selectLabel.Show();
                    unselectLabel.Hide();
                    checkBox1.Show();
                }
                else
                {
                    selectLabel.Hide();
                    unselectLabel.Hide();
                    checkBox1.Hide();
                }
                return;
            }

            if (!string.IsNullOrEmpty(modulo.Tabela))
            {
                FillArmazens(modulo);
                if (!_isLoading && !ReadOnly)
                {
                    selectLabel.Show();
                    unselectLabel.Hide();
                    checkBox1.Show();
                }
                else
                {
                    selectLabel.Hide();
                    unselectLabel.Hide();
                    checkBox1.Hide();
                }
                columnHeader1.Width = 60;
                columnHeader2.Width = 200;
            }
            else
            {
                FillTorneLinAcesses(modulo);
                if (tvModulos.SelectedNode != null && !_isLoading && !ReadOnly)
                {
                    selectLabel.Show();
                    unselectLabel.Hide();
                    checkBox1.Show();
                }
                else
                {
                    selectLabel.Hide();
                    unselectLabel.Hide();
                    checkBox1.Hide();
                }
                if (modulo.ID == 1)
                {
                    checkBox1.Hide();
                    selectLabel.Hide();
                    unselectLabel.Hide();
                }
                columnHeader1.Width = 20;
            }

        }

        /// <summary>
        /// Ignored during fills, which set Checked only to mirror the rows. Otherwise it checks or
        /// clears every visible row. Each change goes through lvAcessos_ItemCheck, so in ReadOnly
        /// mode the rows keep their state.
        /// </summary>
        private void checkBox1_CheckedChanged(object sender, EventArgs e)
        {
            if (!_isLoading)
            {
                if (checkBox1.Checked)
                {
                    selectLabel.Hide();
                    unselectLabel.Show();
                    for (int i = 0; i < lvAcessos.Items.Count; i++)
                    {
                        lvAcessos.Items[i].Checked = true;
                    }

                }
                else
                {
                    unselectLabel.Hide();
                    selectLabel.Show();
                    for (int i = 0; i < lvAcessos.Items.Count; i++)
                    {
                        lvAcessos.Items[i].Checked = false;
                    }

                }
            }
        }

        /// <summary>
        /// Outside loading, a read-only editor cancels every check change by keeping the current
        /// value. During fills the change is let through, so rows can be built with their stored
        /// state.
        /// </summary>
        private void lvAcessos_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            if (!_isLoading && ReadOnly)
            {
                e.NewValue = e.CurrentValue;
            }
        }

        /// <summary>
        /// Gives the second column the list's width less 28 pixels; for example, a 300-pixel list
        /// gets a 272-pixel description column.
        /// </summary>
        private void lvAcessos_SizeChanged(object sender, EventArgs e)
        {
            columnHeader2.Width = lvAcessos.Width - 28;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Layout, texts and sizes come from the resource file; only the event wiring and list
        /// behaviour are set in code here.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(EditorAcessos));
            this.unselectLabel = new Label();
            this.checkBox1 = new CheckBox();
            this.lvAcessos = new ListView();
            this.columnHeader1 = new ColumnHeader();
            this.columnHeader2 = new ColumnHeader();
            this.tvModulos = new TreeView();
            this.selectLabel = new Label();
            this.SuspendLayout();
            // 
            // unselectLabel
            // 
            resources.ApplyResources(this.unselectLabel, "unselectLabel");
            this.unselectLabel.Name = "unselectLabel";
            // 
            // checkBox1
            // 
            this.checkBox1.BackColor = Color.Transparent;
            resources.ApplyResources(this.checkBox1, "checkBox1");
            this.checkBox1.Name = "checkBox1";
            this.checkBox1.UseVisualStyleBackColor = false;
            this.checkBox1.CheckedChanged += new EventHandler(this.checkBox1_CheckedChanged);
            // 
            // lvAcessos
            // 
            resources.ApplyResources(this.lvAcessos, "lvAcessos");
            this.lvAcessos.CheckBoxes = true;
            this.lvAcessos.Columns.AddRange(new ColumnHeader[] { this.columnHeader1, this.columnHeader2 });
            this.lvAcessos.FullRowSelect = true;
            this.lvAcessos.HideSelection = false;
            this.lvAcessos.Name = "lvAcessos";
            this.lvAcessos.ShowGroups = false;
            this.lvAcessos.ShowItemToolTips = true;
            this.lvAcessos.UseCompatibleStateImageBehavior = false;
            this.lvAcessos.View = View.Details;
            this.lvAcessos.ItemCheck += new ItemCheckEventHandler(this.lvAcessos_ItemCheck);
            this.lvAcessos.ItemChecked += new ItemCheckedEventHandler(this.lvAcessos_ItemChecked);
            this.lvAcessos.SizeChanged += new EventHandler(this.lvAcessos_SizeChanged);
            // 
            // columnHeader1
            // 
            resources.ApplyResources(this.columnHeader1, "columnHeader1");
            // 
            // columnHeader2
            // 
            resources.ApplyResources(this.columnHeader2, "columnHeader2");
            // 
            // tvModulos
            // 
            resources.ApplyResources(this.tvModulos, "tvModulos");
            this.tvModulos.HideSelection = false;
            this.tvModulos.Name = "tvModulos";
            this.tvModulos.ShowLines = false;
            this.tvModulos.AfterSelect += new TreeViewEventHandler(this.tvModulos_AfterSelect);
            // 
            // selectLabel
            // 
            resources.ApplyResources(this.selectLabel, "selectLabel");
            this.selectLabel.Name = "selectLabel";
            // 
            // EditorAcessos
            // 
            this.AutoScaleMode = AutoScaleMode.None;
            this.Controls.Add(this.selectLabel);
            this.Controls.Add(this.tvModulos);
            this.Controls.Add(this.lvAcessos);
            this.Controls.Add(this.unselectLabel);
            this.Controls.Add(this.checkBox1);
            resources.ApplyResources(this, "$this");
            this.Name = "EditorAcessos";
            this.Load += new EventHandler(this.EditorAcessos_Load);
            this.ResumeLayout(false);
        }
    }

    public static class Extensions
    {
        /// <summary>
        /// Maps each public bool field of the object's runtime type to its current value, keyed by
        /// name. Properties and fields of other types are left out, and an object without bool
        /// fields yields an empty dictionary.
        /// </summary>
        public static Dictionary<string, bool> ToDictionary(this object obj)
        {
            return obj.GetType().GetFields()
                .Where(prop => prop.FieldType == typeof(bool))
                .ToDictionary(prop => prop.Name, prop => (bool)prop.GetValue(obj));
        }

        /// <summary>
        /// Links the flat list into a tree in place: each module's Filhos becomes the modules whose
        /// pai equals its ID, and only modules with a null pai are returned as roots. For A (ID 1,
        /// pai null) and B (ID 2, pai 1), the result is [A], with A.Filhos = [B] and B.Filhos
        /// empty. A module whose pai matches no ID ends up under no root.
        /// </summary>
        internal static List<AcessoModuloModel> ToTree(this List<AcessoModuloModel> acessos)
        {
            // A lookup returns an empty sequence for a missing key, so leaf modules get an empty
            // list, never null.
            var dict = acessos.ToLookup(cat => cat.pai);

            foreach (var item in acessos)
            {
                item.Filhos = dict[item.ID].ToList();
            }

            return acessos.Where(x => x.pai == null).ToList();
        }
    }
}
