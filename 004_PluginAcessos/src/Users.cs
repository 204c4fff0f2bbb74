/*
 * Shows the employees that AcessosService returns for one profile code, sorted by Descricao, in a
 * multi-column list. The user selects rows, and the toolbar button raises UsersSelected with their
 * codes, then closes the form.
 */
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
using System.Windows.Forms;

namespace PluginAcessos
{
    public class Users : Form
    {        
        /// <summary>
        /// Subscribers receive the Codigo values of the selected rows, in selection order.
        /// </summary>
        public delegate void _OnUpdate(List<string> items);
        public event _OnUpdate UsersSelected;
        private readonly List<Funcionarios> _utilizadores = [];

        /// <summary>
        /// Set once by the constructor and passed to GetAllFuncionarios when the form loads.
        /// </summary>
        public string _perfilCodigo;

        private IContainer components;
        private ListView UsersView;
        private ColumnHeader columnHeader1;
        private ColumnHeader columnHeader2;
        private ToolStrip toolStrip1;
        private ToolStripButton toolStripButton1;
        private Label UsersCount;
        private class Resources : Properties.Resources { } // the form's images and texts; the bare name would be the namespace PluginAcessos.Resources

        public Users(string perfilCodigo)
        {
            _perfilCodigo = perfilCodigo;
            InitializeComponent();
        }

        /// <summary>
        /// The confirm button is enabled only while at least one row is selected.
        /// </summary>
        private void UsersView_SelectedIndexChanged(object sender, EventArgs e)
        {
            var selected = UsersView.SelectedItems;
            toolStripButton1.Enabled = selected.Count > 0;
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            if (keyData == Keys.Escape)
            {
                Close();
                return true;
            }

            return base.ProcessCmdKey(ref msg, keyData);
        }

        private void Users_Load(object sender, EventArgs e)
        {
            var lang =  LocalizationHelper.getLang();
            // OrderBy is deferred, so the service result is sorted each time the sequence is
            // enumerated.
            var funcionarios = AcessosService.GetAllFuncionarios(_perfilCodigo).OrderBy(l => l.Descricao);

            _utilizadores.AddRange(funcionarios);

            UsersView.Items.Clear();
            _utilizadores.Clear();
            _utilizadores.AddRange(funcionarios);

            var users = _utilizadores.Select(l => new ListViewItem(new[] { l.Codigo, l.Descricao })).Distinct();
            UsersView.Items.AddRange(users.ToArray());

            UxTheme.SetWindowTheme(UsersView);

            toolStripButton1.Enabled = false;

            var countSuffix = (lang == "pt") ? " Utilizadores" : " Users";
            // Count() enumerates the projection again and counts its items. Any language other
            // than "pt" gets " Users".
            UsersCount.Text = users.Count().ToString() + countSuffix;
        }

        /// <summary>
        /// Each ListViewItem's Text is its first column, Codigo. The event fires before Close, and
        /// closing still happens when nobody is subscribed.
        /// </summary>
        private void toolStripButton1_Click(object sender, EventArgs e)
        {
            var items = UsersView.SelectedItems.Cast<ListViewItem>().Select(i => i.Text).ToList();
            UsersSelected?.Invoke(items);
            Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            var resources = new ComponentResourceManager(typeof(Users));
            UsersView = new ListView();
            columnHeader1 = new ColumnHeader();
            columnHeader2 = new ColumnHeader();
            toolStrip1 = new ToolStrip();
            toolStripButton1 = new ToolStripButton();
            UsersCount = new Label();
            toolStrip1.SuspendLayout();
            SuspendLayout();
            // 
            // UsersView
            // 
            resources.ApplyResources(UsersView, "UsersView");
            UsersView.Columns.AddRange(new ColumnHeader[] { columnHeader1, columnHeader2 });
            UsersView.FullRowSelect = true;
            UsersView.HideSelection = false;
            UsersView.Name = "UsersView";
            UsersView.UseCompatibleStateImageBehavior = false;
            UsersView.View = View.Details;
            UsersView.SelectedIndexChanged += UsersView_SelectedIndexChanged;
            // 
            // columnHeader1
            // 
            resources.ApplyResources(columnHeader1, "columnHeader1");
            // 
            // columnHeader2
            // 
            resources.ApplyResources(columnHeader2, "columnHeader2");
            // 
            // toolStrip1
            // 
            toolStrip1.GripMargin = new Padding(0);
            toolStrip1.GripStyle = ToolStripGripStyle.Hidden;
            toolStrip1.ImageScalingSize = new Size(30, 30);
            toolStrip1.Items.AddRange(new ToolStripItem[] { toolStripButton1 });
            resources.ApplyResources(toolStrip1, "toolStrip1");
            toolStrip1.Name = "toolStrip1";
            // 
            // toolStripButton1
            // 
            toolStripButton1.ForeColor = SystemColors.ControlDarkDark;
            toolStripButton1.Image = Resources.VaiPara_32;
            resources.ApplyResources(toolStripButton1, "toolStripButton1");
            toolStripButton1.Margin = new Padding(0, 1, 15, 2);
            toolStripButton1.Name = "toolStripButton1";
            toolStripButton1.Overflow = ToolStripItemOverflow.Never;
            toolStripButton1.Click += toolStripButton1_Click;
            // 
            // UsersCount
            // 
            resources.ApplyResources(UsersCount, "UsersCount");
            UsersCount.ForeColor = SystemColors.ControlDarkDark;
            UsersCount.Name = "UsersCount";
            // 
            // Users
            // 
            resources.ApplyResources(this, "$this");
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(UsersCount);
            Controls.Add(toolStrip1);
            Controls.Add(UsersView);
            ForeColor = SystemColors.ActiveBorder;
            FormBorderStyle = FormBorderStyle.Fixed3D;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "Users";
            ShowIcon = false;
            ShowInTaskbar = false;
            Load += Users_Load;
            toolStrip1.ResumeLayout(false);
            toolStrip1.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
