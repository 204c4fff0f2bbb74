/*
 * Keeps the profile's employee list in memory while the form is open and writes nothing until
 * Gravar. The constructor loads the profile's name, and unless duplicating, also its code and
 * employees. It then hands the id to EditorAcessos so the grants show. Adding goes through the
 * Users dialog, whose UsersSelected callback merges the picked codes into _funcionarios. Retiring
 * takes entries out, and moves already-assigned ones into _removidos. Gravar checks the code,
 * creates a profile row when new or duplicated, then passes the grants, the retired employees and
 * the kept employees to AcessosService, in that order.
 */
using PluginAcessos.Models;
using PluginAcessos.Services;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace PluginAcessos
{
    /// <summary>
    /// Edits one access profile: its code and name, what it grants (EditorAcessos) and the employees who have it
    /// (picked with Users). Opened from UserProfiles for a new profile, an existing one, or a copy of one
    /// (duplicate: the accesses are copied, a new code is asked for and no employee is carried over).
    /// </summary>
    public class PainelAcessos : Form
    {
        /// <summary>
        /// Only read when saving, where it is passed to EditFuncionariosPerfil.
        /// </summary>
        private readonly string _currentUserCode;
        /// <summary>
        /// Null for a new profile. With _duplicate set, this names the source profile being copied,
        /// not the one Gravar will save.
        /// </summary>
        private readonly int? _idPerfil;
        private readonly bool _duplicate;

        /// <summary>
        /// The employees the profile will have once saved; _removidos are those taken off it.
        /// </summary>
        private readonly List<Funcionarios> _funcionarios = new List<Funcionarios>();
        /// <summary>
        /// Only employees with BelongsToProfile enter _removidos. So one added and then retired in
        /// the same session leaves no trace here.
        /// </summary>
        private readonly List<Funcionarios> _removidos = new List<Funcionarios>();

        private Label lblCodigo;
        private TextBox txtCodigo;
        private Label lblDescricao;
        private TextBox txtDescricao;
        private TabControl tabControl1;
        private TabPage tabAcessos;
        private TabPage tabUtilizadores;
        private EditorAcessos editorAcessos;
        private ToolStrip toolStrip1;
        private ToolStripButton btnAdicionar;
        private ToolStripButton btnRemover;
        private ListView lvUtilizadores;
        private ColumnHeader columnHeader1;
        private ColumnHeader columnHeader2;
        private Button btnGravar;
        private Button btnCancelar;

        public PainelAcessos(string currentUserCode) : this(currentUserCode, null, false)
        {
        }

        public PainelAcessos(string currentUserCode, int idPerfil) : this(currentUserCode, idPerfil, false)
        {
        }

        public PainelAcessos(string currentUserCode, int idPerfil, bool duplicate) : this(currentUserCode, (int?)idPerfil, duplicate)
        {
        }

        /// <summary>
        /// All three public constructors end here. InitializeComponent must run first because the
        /// steps below fill its controls.
        /// </summary>
        private PainelAcessos(string currentUserCode, int? idPerfil, bool duplicate)
        {
            _currentUserCode = currentUserCode;
            _idPerfil = idPerfil;
            _duplicate = duplicate;
            InitializeComponent();

            if (idPerfil != null)
            {
                // The description is loaded even when duplicating, so the copy starts with the
                // source's name but an empty code.
                var (codigo, descricao) = Perfis.GetNomeFromId(idPerfil.Value);
                txtDescricao.Text = descricao;
                if (!duplicate)
                {
                    // The code is the profile's key for its callers (UserProfiles deletes by it), so it stays.
                    txtCodigo.Text = codigo;
                    txtCodigo.ReadOnly = true;
                    _funcionarios.AddRange(AcessosService.GetFuncionariosPerfil(idPerfil.Value));
                }
                // This is set for duplicates too; that is how the source's grants reach the copy
                // saved under a new id.
                editorAcessos.ProfileId = idPerfil;
            }
            // Runs for new profiles too, so Retirar starts disabled.
            FillUtilizadores();
        }

        /// <summary>
        /// Rebuilds the list from _funcionarios sorted by name. Each item is tagged with its
        /// Funcionarios object so btnRemover_Click can find it. Rebuilding drops the selection, so
        /// Retirar is disabled until the user selects again.
        /// </summary>
        private void FillUtilizadores()
        {
            lvUtilizadores.Items.Clear();
            lvUtilizadores.Items.AddRange(_funcionarios.OrderBy(f => f.Descricao)
                .Select(f => new ListViewItem(new[] { f.Codigo, f.Descricao }) { Tag = f }).ToArray());
            btnRemover.Enabled = false;
        }

        private void btnAdicionar_Click(object sender, EventArgs e)
        {
            // Users receives the trimmed code typed so far, which may be empty for a new profile.
            using (var users = new Users(txtCodigo.Text.Trim()))
            {
                users.UsersSelected += UsersSelected;
                users.ShowDialog(this);
            }
        }

        private void UsersSelected(List<string> items)
        {
            // Codes already listed are dropped before the lookup. For example, with {A, B} listed
            // and {B, C} picked, only C is looked up.
            var novos = items.Where(c => _funcionarios.All(f => f.Codigo != c)).ToList();
            foreach (var func in AcessosService.GetFuncionarios(novos))
            {
                // An employee retired earlier in this session is taken back out of _removidos and
                // re-added as that same object. It keeps BelongsToProfile, so RemoveAccess no
                // longer sees it and a later retire queues it again.
                var removido = _removidos.FirstOrDefault(r => r.Codigo == func.Codigo);
                if (removido != null)
                    _removidos.Remove(removido);
                _funcionarios.Add(removido ?? func);
            }
            FillUtilizadores();
        }

        private void btnRemover_Click(object sender, EventArgs e)
        {
            foreach (var func in lvUtilizadores.SelectedItems.Cast<ListViewItem>().Select(i => (Funcionarios)i.Tag).ToList())
            {
                _funcionarios.Remove(func);
                // Employees added in this session are simply dropped. Ones already assigned are
                // queued so Gravar can take the profile from them.
                if (func.BelongsToProfile)
                    _removidos.Add(func);
            }
            FillUtilizadores();
        }

        private void lvUtilizadores_SelectedIndexChanged(object sender, EventArgs e)
        {
            btnRemover.Enabled = lvUtilizadores.SelectedItems.Count > 0;
        }

        /// <summary>
        /// Saves the profile (a new one first gets its row), what it grants, and its employees, whose own
        /// permissions are rebuilt from it. Returns false, saving nothing, when the code is missing or taken.
        /// </summary>
        internal bool Gravar()
        {
            var codigo = txtCodigo.Text.Trim();
            var nome = txtDescricao.Text.Trim();
            if (codigo.Length == 0)
            {
                MessageBox.Show(this, "Indique o código do perfil.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            int idPerfil;
            // A duplicate is saved as a new profile, so it gets the same taken-code check as a
            // brand-new one. An edited profile keeps its read-only code and skips the check.
            if (_idPerfil == null || _duplicate)
            {
                // Nothing has been written when this returns false, so the user can change the
                // code and save again.
                if (Perfis.GetIdOrDefaultFromNome(codigo) != null)
                {
                    MessageBox.Show(this, "Já existe um perfil com este código.", Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return false;
                }
                // AddPerfil returns the new row's id, which every call below uses.
                idPerfil = AcessosService.AddPerfil(nome, codigo);
            }
            else
                idPerfil = _idPerfil.Value;

            // Runs before the employee calls so the profile's grants are already stored when its
            // employees' permissions are rebuilt from it.
            AcessosService.EditPerfil(idPerfil, nome, editorAcessos.Acessos, editorAcessos.Armazens, editorAcessos.Series);
            AcessosService.RemoveAccess(_removidos);
            AcessosService.EditFuncionariosPerfil(_currentUserCode, idPerfil, _funcionarios);
            return true;
        }

        private void btnGravar_Click(object sender, EventArgs e)
        {
            // On failure Gravar has already shown its warning, so the form stays open for
            // correction.
            if (Gravar())
            {
                DialogResult = DialogResult.OK;
                Close();
            }
        }

        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            // Escape closes without saving even when a child control would take the key. With no
            // DialogResult set, a modal caller sees Cancel.
            if (keyData == Keys.Escape)
            {
                Close();
                return true;
            }

            return base.ProcessCmdKey(ref msg, keyData);
        }

        /// <summary>
        /// The anchors let the tabs, editor and employee list grow with the window, down to the
        /// 480x400 minimum size.
        /// </summary>
        private void InitializeComponent()
        {
            lblCodigo = new Label();
            txtCodigo = new TextBox();
            lblDescricao = new Label();
            txtDescricao = new TextBox();
            tabControl1 = new TabControl();
            tabAcessos = new TabPage();
            editorAcessos = new EditorAcessos();
            tabUtilizadores = new TabPage();
            lvUtilizadores = new ListView();
            columnHeader1 = new ColumnHeader();
            columnHeader2 = new ColumnHeader();
            toolStrip1 = new ToolStrip();
            btnAdicionar = new ToolStripButton();
            btnRemover = new ToolStripButton();
            btnGravar = new Button();
            btnCancelar = new Button();
            tabControl1.SuspendLayout();
            tabAcessos.SuspendLayout();
            tabUtilizadores.SuspendLayout();
            toolStrip1.SuspendLayout();
            SuspendLayout();
            // 
            // lblCodigo
            // 
            lblCodigo.AutoSize = true;
            lblCodigo.Location = new Point(12, 15);
            lblCodigo.Name = "lblCodigo";
            lblCodigo.Text = "Código";
            // 
            // txtCodigo
            // 
            txtCodigo.Location = new Point(90, 12);
            txtCodigo.MaxLength = 50;
            txtCodigo.Name = "txtCodigo";
            txtCodigo.Size = new Size(120, 23);
            txtCodigo.TabIndex = 0;
            // 
            // lblDescricao
            // 
            lblDescricao.AutoSize = true;
            lblDescricao.Location = new Point(12, 44);
            lblDescricao.Name = "lblDescricao";
            lblDescricao.Text = "Descrição";
            // 
            // txtDescricao
            // 
            txtDescricao.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            txtDescricao.Location = new Point(90, 41);
            txtDescricao.MaxLength = 100;
            txtDescricao.Name = "txtDescricao";
            txtDescricao.Size = new Size(488, 23);
            txtDescricao.TabIndex = 1;
            // 
            // tabControl1
            // 
            tabControl1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            tabControl1.Controls.Add(tabAcessos);
            tabControl1.Controls.Add(tabUtilizadores);
            tabControl1.Location = new Point(12, 74);
            tabControl1.Name = "tabControl1";
            tabControl1.SelectedIndex = 0;
            tabControl1.Size = new Size(566, 440);
            tabControl1.TabIndex = 2;
            // 
            // tabAcessos
            // 
            tabAcessos.Controls.Add(editorAcessos);
            tabAcessos.Name = "tabAcessos";
            tabAcessos.Padding = new Padding(3);
            tabAcessos.Text = "Acessos";
            // 
            // editorAcessos
            // 
            editorAcessos.Dock = DockStyle.Fill;
            editorAcessos.Name = "editorAcessos";
            // 
            // tabUtilizadores
            // 
            tabUtilizadores.Controls.Add(lvUtilizadores);
            tabUtilizadores.Controls.Add(toolStrip1);
            tabUtilizadores.Name = "tabUtilizadores";
            tabUtilizadores.Padding = new Padding(3);
            tabUtilizadores.Text = "Utilizadores";
            // 
            // lvUtilizadores
            // 
            lvUtilizadores.Columns.AddRange(new ColumnHeader[] { columnHeader1, columnHeader2 });
            lvUtilizadores.Dock = DockStyle.Fill;
            lvUtilizadores.FullRowSelect = true;
            lvUtilizadores.HideSelection = false;
            lvUtilizadores.Name = "lvUtilizadores";
            lvUtilizadores.UseCompatibleStateImageBehavior = false;
            lvUtilizadores.View = View.Details;
            lvUtilizadores.SelectedIndexChanged += lvUtilizadores_SelectedIndexChanged;
            // 
            // columnHeader1
            // 
            columnHeader1.Text = "Código";
            columnHeader1.Width = 100;
            // 
            // columnHeader2
            // 
            columnHeader2.Text = "Nome";
            columnHeader2.Width = 400;
            // 
            // toolStrip1
            // 
            toolStrip1.GripStyle = ToolStripGripStyle.Hidden;
            toolStrip1.Items.AddRange(new ToolStripItem[] { btnAdicionar, btnRemover });
            toolStrip1.Name = "toolStrip1";
            // 
            // btnAdicionar
            // 
            btnAdicionar.Name = "btnAdicionar";
            btnAdicionar.Text = "Adicionar utilizadores";
            btnAdicionar.Click += btnAdicionar_Click;
            // 
            // btnRemover
            // 
            btnRemover.Name = "btnRemover";
            btnRemover.Text = "Retirar";
            btnRemover.Click += btnRemover_Click;
            // 
            // btnGravar
            // 
            btnGravar.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnGravar.Location = new Point(422, 524);
            btnGravar.Name = "btnGravar";
            btnGravar.Size = new Size(75, 27);
            btnGravar.TabIndex = 3;
            btnGravar.Text = "Gravar";
            btnGravar.Click += btnGravar_Click;
            // 
            // btnCancelar
            // 
            btnCancelar.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            btnCancelar.DialogResult = DialogResult.Cancel;
            btnCancelar.Location = new Point(503, 524);
            btnCancelar.Name = "btnCancelar";
            btnCancelar.Size = new Size(75, 27);
            btnCancelar.TabIndex = 4;
            btnCancelar.Text = "Cancelar";
            // 
            // PainelAcessos
            // 
            CancelButton = btnCancelar;
            ClientSize = new Size(590, 563);
            Controls.Add(lblCodigo);
            Controls.Add(txtCodigo);
            Controls.Add(lblDescricao);
            Controls.Add(txtDescricao);
            Controls.Add(tabControl1);
            Controls.Add(btnGravar);
            Controls.Add(btnCancelar);
            Font = new Font("Segoe UI", 9F);
            MaximizeBox = false;
            MinimizeBox = false;
            MinimumSize = new Size(480, 400);
            Name = "PainelAcessos";
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Perfil de acessos";
            tabControl1.ResumeLayout(false);
            tabAcessos.ResumeLayout(false);
            tabUtilizadores.ResumeLayout(false);
            tabUtilizadores.PerformLayout();
            toolStrip1.ResumeLayout(false);
            toolStrip1.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
