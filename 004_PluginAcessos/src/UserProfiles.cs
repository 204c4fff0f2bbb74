/*
 * Lists access profiles in an ObjectListView grid and lets the user add, open, duplicate or delete
 * them. Loading runs the profile query on a worker task, then fills the grid and the count label
 * on the UI thread. Each editor path opens PainelAcessos modally with the current user's code, and
 * optionally a profile Id and a flag. The list reloads when that editor closes. Selection changes
 * switch the commands between three states: nothing selected, the admin profile, and any other
 * profile.
 */
using BrightIdeasSoftware;
using Microsoft.CSharp.RuntimeBinder;
using PluginAcessos.Helpers;
using PluginAcessos.Models;
using PluginAcessos.Properties;
using PluginAcessos.Services;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using static System.Windows.Forms.VisualStyles.VisualStyleElement.TrackBar;

namespace PluginAcessos
{
    public class UserProfiles : Form
    {
        private IContainer components;
        private ToolStrip toolStrip1;
        private ToolStripButton toolStripButton1;
        private ToolStripButton toolStripButton2;
        private FastDataListView fastDataListView1;
        private OLVColumn olvColumn1;
        private OLVColumn olvColumn2;
        private Label label1;
        private ContextMenuStrip contextMenuStrip1;
        private ToolStripMenuItem openToolStripMenuItem;
        private ToolStripMenuItem newToolStripMenuItem;
        private ToolStripMenuItem deleteToolStripMenuItem;
        private ToolStripButton toolStripButton3;
        private ToolStripButton toolStripButton4;
        private ToolStripMenuItem duplicateToolStripMenuItem;
        private StatusStrip statusStrip1;
        private ToolStripStatusLabel UserCount;
        private OLVColumn olvColumn3;
        private class Resources : Properties.Resources { } // the form's images and texts; the bare name would be the namespace PluginAcessos.Resources

        public UserProfiles()
        {
            InitializeComponent();
        }

        /// <summary>
        /// The selected row's model cast to Perfis. The double-click handler checks it for null;
        /// the menu and toolbar handlers rely on their commands being disabled while no row is
        /// selected.
        /// </summary>
        private Perfis SelectedPerfil => (Perfis)fastDataListView1.SelectedObject;


        /// <summary>
        /// Reads a static field named Utilizador by reflection from the form at index 1 of the open
        /// forms. CodFuncionario is bound dynamically, so a missing member shows up only at run
        /// time, as a RuntimeBinderException.
        /// </summary>
        private string GetCurrentUserCode()
        {
            dynamic utilizador = ReflectionHelper.GetStaticFieldValue(Application.OpenForms[1], "Utilizador");

            return utilizador.CodFuncionario;
        }

        private void ReloadPerfis()
        {
            fastDataListView1.Items.Clear();
            LoadPerfis();
        }

        /// <summary>
        /// Returns at once; the grid and the count label change later, when the continuation runs.
        /// </summary>
        private void LoadPerfis()
        {
            // Read on the calling thread, so the suffix matches the language in effect when the
            // load began.
            var lang =  LocalizationHelper.getLang();

            var provider = new Perfis();

            UseWaitCursor = true;
            // GetList runs on a thread-pool task. Each result is copied into a new Perfis carrying
            // only Id and the three fields the columns show. Select is lazy, so the copies are
            // made when the sequence is enumerated.
            Task.Run(() => provider.GetList().Select(a => new Perfis { Id = a.Id, Codigo = a.Codigo, Descricao = a.Descricao, Utilizadores = a.Utilizadores }))
                .ContinueWith(tsk =>
                {
                    UseWaitCursor = false;
                    // A fetch failure is reported here on the UI thread, after the wait cursor has
                    // already been cleared.
                    if (tsk.IsFaulted)
                    {
                        MessageBox.Show(this, tsk.Exception.GetBaseException().Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return;
                    }
                    var profiles = tsk.Result;

                    // The continuation runs on the UI thread because of the scheduler captured
                    // from the calling context. SetObjects enumerates the projection there.
                    fastDataListView1.SetObjects(profiles);


                    // Any language other than "pt" gets the English suffix; five profiles show as
                    // "5 Profiles".
                    var countSuffix = (lang == "pt") ? " Perfis" : " Profiles";
                    UserCount.Text = profiles.Count().ToString() + countSuffix;

                }, TaskScheduler.FromCurrentSynchronizationContext());
        }



        /// <summary>
        /// Escape closes the form from any control. Returning true marks the key as handled.
        /// </summary>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (keyData == Keys.Escape)
            {
                Close();
                return true;
            }

            return base.ProcessCmdKey(ref msg, keyData);
        }

        /// <summary>
        /// The loading text stays until LoadPerfis replaces it with the count. Item commands start
        /// disabled because no row is selected yet.
        /// </summary>
        private void UserProfiles_Load(object sender, EventArgs e)
        {
            UserCount.Text = Resources.MsgLoading;

            ReloadPerfis();

            openToolStripMenuItem.Enabled = false;
            deleteToolStripMenuItem.Enabled = false;
            duplicateToolStripMenuItem.Enabled = false;
            duplicateToolStripMenuItem.Enabled = false;
            toolStripButton3.Enabled = false;
            toolStripButton4.Enabled = false;

            statusStrip1.Renderer = new RemoveBorderStatusBar();
            UxTheme.SetWindowTheme(fastDataListView1);
        }

        private void AddButtonClick(object sender, EventArgs e)
        {
            // The current user's code is passed so the editor knows who is acting. The editor is modal,
            // so this handler blocks until it is closed.
            using var painel = new PainelAcessos(GetCurrentUserCode());
            painel.FormClosing += PainelAcessosFormClosing;
            painel.ShowDialog(this);
        }

        /// <summary>
        /// The item's Text is the first column, which is bound to Codigo, so the profile is deleted
        /// by code. LoadPerfis then refills the grid.
        /// </summary>
        private void btnDelete_Click(object sender, EventArgs e)
        {
            if (fastDataListView1.SelectedItem == null)
                return;

            AcessosService.DeletePerfil(fastDataListView1.SelectedItem.Text);
            LoadPerfis();
        }

        private void fastDataListView1_DoubleClick(object sender, EventArgs e)
        {
            if (SelectedPerfil != null)
            {
                var id = SelectedPerfil.Id;
                using var painel = new PainelAcessos(GetCurrentUserCode(), id);
                painel.FormClosing += PainelAcessosFormClosing;
                painel.ShowDialog(this);
            }
        }

        /// <summary>
        /// Runs on every close of an editor opened here, without checking the close reason, so
        /// cancelled edits also reload the list.
        /// </summary>
        private void PainelAcessosFormClosing(object sender, FormClosingEventArgs e)
        {
            ReloadPerfis();
        }

        private void openToolStripMenuItem_Click(object sender, EventArgs e)
        {
            var id = SelectedPerfil.Id;

            using var painel = new PainelAcessos(GetCurrentUserCode(), id);
            painel.FormClosing += PainelAcessosFormClosing;
            painel.ShowDialog(this);
        }

        private void newToolStripMenuItem_Click(object sender, EventArgs e)
        {
            using var painel = new PainelAcessos(GetCurrentUserCode());
            painel.FormClosing += PainelAcessosFormClosing;
            painel.ShowDialog(this);
        }

        /// <summary>
        /// This handler has no null check; it relies on the item being disabled when nothing is
        /// selected.
        /// </summary>
        private void deleteToolStripMenuItem_Click(object sender, EventArgs e)
        {
            AcessosService.DeletePerfil(fastDataListView1.SelectedItem.Text);
            LoadPerfis();
        }

        /// <summary>
        /// With no selection, the item commands go off. The admin profile, matched to Consts.Admin
        /// ignoring case, can be opened but not deleted or duplicated. Any other profile enables
        /// every command.
        /// </summary>
        private void fastDataListView1_SelectedIndexChanged(object sender, EventArgs e)
        {
            var data = fastDataListView1.SelectedItem;

            if (data == null)
            {
                openToolStripMenuItem.Enabled = false;
                deleteToolStripMenuItem.Enabled = false;
                duplicateToolStripMenuItem.Enabled = false;
                toolStripButton3.Enabled = false;
                toolStripButton2.Enabled = false;
                toolStripButton4.Enabled = false;
                return;
            }

            if (data.Text.Equals(Consts.Admin, StringComparison.InvariantCultureIgnoreCase))
            {
                deleteToolStripMenuItem.Enabled = false;
                duplicateToolStripMenuItem.Enabled = false;
                toolStripButton2.Enabled = false;
                openToolStripMenuItem.Enabled = true;
                toolStripButton3.Enabled = true;
                return;
            }


            openToolStripMenuItem.Enabled = true;
            deleteToolStripMenuItem.Enabled = true;
            duplicateToolStripMenuItem.Enabled = true;
            toolStripButton3.Enabled = true;
            toolStripButton2.Enabled = true;
            toolStripButton4.Enabled = true;

        }

        private void toolStripButton3_Click(object sender, EventArgs e)
        {
            var id = SelectedPerfil.Id;

            using var painel = new PainelAcessos(GetCurrentUserCode(), id);
            painel.FormClosing += PainelAcessosFormClosing;
            painel.ShowDialog(this);

        }

        private void fastDataListView1_KeyDown(object sender, KeyEventArgs e)
        {
            var data = fastDataListView1.SelectedItem;
            // This key path skips the admin profile, like the menu and toolbar state above.
            if (e.KeyCode == Keys.Delete && data != null && !data.Text.Equals(Consts.Admin, StringComparison.InvariantCultureIgnoreCase)) { 
                AcessosService.DeletePerfil(fastDataListView1.SelectedItem.Text);
                LoadPerfis();
            }
        }

        /// <summary>
        /// Passes true as the third argument, the same call the Duplicate menu item makes.
        /// </summary>
        private void toolStripButton4_Click(object sender, EventArgs e)
        {
            var id = SelectedPerfil.Id;

            using var painel = new PainelAcessos(GetCurrentUserCode(), id, true);
            painel.FormClosing += PainelAcessosFormClosing;
            painel.ShowDialog(this);

        }

        private void duplicateToolStripMenuItem_Click(object sender, EventArgs e)
        {
            var id = SelectedPerfil.Id;

            using var painel = new PainelAcessos(GetCurrentUserCode(), id, true);
            painel.FormClosing += PainelAcessosFormClosing;
            painel.ShowDialog(this);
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
        /// Binds the columns to Codigo, Descricao and Utilizadores. It sets virtual mode and single
        /// selection, so SelectedObject and SelectedItem refer to at most one row.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            var resources = new ComponentResourceManager(typeof(UserProfiles));
            toolStrip1 = new ToolStrip();
            toolStripButton1 = new ToolStripButton();
            toolStripButton3 = new ToolStripButton();
            toolStripButton4 = new ToolStripButton();
            toolStripButton2 = new ToolStripButton();
            fastDataListView1 = new FastDataListView();
            olvColumn1 = new OLVColumn();
            olvColumn2 = new OLVColumn();
            olvColumn3 = new OLVColumn();
            label1 = new Label();
            contextMenuStrip1 = new ContextMenuStrip(components);
            newToolStripMenuItem = new ToolStripMenuItem();
            openToolStripMenuItem = new ToolStripMenuItem();
            duplicateToolStripMenuItem = new ToolStripMenuItem();
            deleteToolStripMenuItem = new ToolStripMenuItem();
            statusStrip1 = new StatusStrip();
            UserCount = new ToolStripStatusLabel();
            toolStrip1.SuspendLayout();
            ((ISupportInitialize)fastDataListView1).BeginInit();
            contextMenuStrip1.SuspendLayout();
            statusStrip1.SuspendLayout();
            SuspendLayout();
            // 
            // toolStrip1
            // 
            resources.ApplyResources(toolStrip1, "toolStrip1");
            toolStrip1.GripStyle = ToolStripGripStyle.Hidden;
            toolStrip1.ImageScalingSize = new Size(24, 24);
            toolStrip1.Items.AddRange(new ToolStripItem[] { toolStripButton1, toolStripButton3, toolStripButton4, toolStripButton2 });
            toolStrip1.Name = "toolStrip1";
            // 
            // toolStripButton1
            // 
            resources.ApplyResources(toolStripButton1, "toolStripButton1");
            toolStripButton1.AutoToolTip = false;
            toolStripButton1.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButton1.Image = Resources.add;
            toolStripButton1.Name = "toolStripButton1";
            toolStripButton1.Click += AddButtonClick;
            // 
            // toolStripButton3
            // 
            resources.ApplyResources(toolStripButton3, "toolStripButton3");
            toolStripButton3.AutoToolTip = false;
            toolStripButton3.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButton3.Image = Resources.Abrir_32;
            toolStripButton3.Name = "toolStripButton3";
            toolStripButton3.Click += toolStripButton3_Click;
            // 
            // toolStripButton4
            // 
            resources.ApplyResources(toolStripButton4, "toolStripButton4");
            toolStripButton4.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButton4.Image = Resources.Repetir_32;
            toolStripButton4.Name = "toolStripButton4";
            toolStripButton4.Click += toolStripButton4_Click;
            // 
            // toolStripButton2
            // 
            resources.ApplyResources(toolStripButton2, "toolStripButton2");
            toolStripButton2.AutoToolTip = false;
            toolStripButton2.DisplayStyle = ToolStripItemDisplayStyle.Image;
            toolStripButton2.Image = Resources.delete;
            toolStripButton2.Name = "toolStripButton2";
            toolStripButton2.Click += btnDelete_Click;
            // 
            // fastDataListView1
            // 
            resources.ApplyResources(fastDataListView1, "fastDataListView1");
            fastDataListView1.AllColumns.Add(olvColumn1);
            fastDataListView1.AllColumns.Add(olvColumn2);
            fastDataListView1.AllColumns.Add(olvColumn3);
            fastDataListView1.CellEditUseWholeCell = false;
            fastDataListView1.Columns.AddRange(new ColumnHeader[] { olvColumn1, olvColumn2, olvColumn3 });
            fastDataListView1.Cursor = Cursors.Default;
            fastDataListView1.DataSource = null;
            fastDataListView1.FullRowSelect = true;
            fastDataListView1.HideSelection = false;
            fastDataListView1.MultiSelect = false;
            fastDataListView1.Name = "fastDataListView1";
            fastDataListView1.OverlayText.Text = resources.GetString("resource.Text");
            fastDataListView1.ShowGroups = false;
            fastDataListView1.UseCompatibleStateImageBehavior = false;
            fastDataListView1.View = View.Details;
            fastDataListView1.VirtualMode = true;
            fastDataListView1.SelectedIndexChanged += fastDataListView1_SelectedIndexChanged;
            fastDataListView1.DoubleClick += fastDataListView1_DoubleClick;
            fastDataListView1.KeyDown += fastDataListView1_KeyDown;
            // 
            // olvColumn1
            // 
            olvColumn1.AspectName = "Codigo";
            resources.ApplyResources(olvColumn1, "olvColumn1");
            // 
            // olvColumn2
            // 
            olvColumn2.AspectName = "Descricao";
            olvColumn2.FillsFreeSpace = true;
            resources.ApplyResources(olvColumn2, "olvColumn2");
            // 
            // olvColumn3
            // 
            olvColumn3.AspectName = "Utilizadores";
            resources.ApplyResources(olvColumn3, "olvColumn3");
            // 
            // label1
            // 
            resources.ApplyResources(label1, "label1");
            label1.Name = "label1";
            // 
            // contextMenuStrip1
            // 
            resources.ApplyResources(contextMenuStrip1, "contextMenuStrip1");
            contextMenuStrip1.ImageScalingSize = new Size(20, 20);
            contextMenuStrip1.Items.AddRange(new ToolStripItem[] { newToolStripMenuItem, openToolStripMenuItem, duplicateToolStripMenuItem, deleteToolStripMenuItem });
            contextMenuStrip1.Name = "contextMenuStrip1";
            // 
            // newToolStripMenuItem
            // 
            resources.ApplyResources(newToolStripMenuItem, "newToolStripMenuItem");
            newToolStripMenuItem.Image = Resources.add;
            newToolStripMenuItem.Name = "newToolStripMenuItem";
            newToolStripMenuItem.Click += newToolStripMenuItem_Click;
            // 
            // openToolStripMenuItem
            // 
            resources.ApplyResources(openToolStripMenuItem, "openToolStripMenuItem");
            openToolStripMenuItem.Image = Resources.Abrir_32;
            openToolStripMenuItem.Name = "openToolStripMenuItem";
            openToolStripMenuItem.Click += openToolStripMenuItem_Click;
            // 
            // duplicateToolStripMenuItem
            // 
            resources.ApplyResources(duplicateToolStripMenuItem, "duplicateToolStripMenuItem");
            duplicateToolStripMenuItem.Image = Resources.Repetir_16;
            duplicateToolStripMenuItem.Name = "duplicateToolStripMenuItem";
            duplicateToolStripMenuItem.Click += duplicateToolStripMenuItem_Click;
            // 
            // deleteToolStripMenuItem
            // 
            resources.ApplyResources(deleteToolStripMenuItem, "deleteToolStripMenuItem");
            deleteToolStripMenuItem.Image = Resources.delete;
            deleteToolStripMenuItem.Name = "deleteToolStripMenuItem";
            deleteToolStripMenuItem.Click += deleteToolStripMenuItem_Click;
            // 
            // statusStrip1
            // 
            resources.ApplyResources(statusStrip1, "statusStrip1");
            statusStrip1.ImageScalingSize = new Size(20, 20);
            statusStrip1.Items.AddRange(new ToolStripItem[] { UserCount });
            statusStrip1.Name = "statusStrip1";
            // 
            // UserCount
            // 
            resources.ApplyResources(UserCount, "UserCount");
            UserCount.ForeColor = SystemColors.ControlDarkDark;
            UserCount.Margin = new Padding(12, 4, 0, 2);
            UserCount.Name = "UserCount";
            // 
            // UserProfiles
            // 
            resources.ApplyResources(this, "$this");
            BackColor = SystemColors.Control;
            ContextMenuStrip = contextMenuStrip1;
            Controls.Add(label1);
            Controls.Add(fastDataListView1);
            Controls.Add(toolStrip1);
            Controls.Add(statusStrip1);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "UserProfiles";
            ShowInTaskbar = false;
            Load += UserProfiles_Load;
            toolStrip1.ResumeLayout(false);
            toolStrip1.PerformLayout();
            ((ISupportInitialize)fastDataListView1).EndInit();
            contextMenuStrip1.ResumeLayout(false);
            statusStrip1.ResumeLayout(false);
            statusStrip1.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
