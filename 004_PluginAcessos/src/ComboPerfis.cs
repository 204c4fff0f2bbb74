/*
 * Shows a drop-down of access profiles and saves the one picked for a given employee. The list is
 * bound from `Perfis().GetList()` the first time the control loads or `MyLoad` runs, whichever
 * comes first. `MyLoad` selects the employee's stored profile by code. `Save` writes the selection
 * through `AcessosService` only when its id differs from the stored one. `PerfilChanged` is raised
 * on every selection change except the one caused by binding the list.
 */
using PluginAcessos.Helpers;
using PluginAcessos.Models;
using PluginAcessos.Services;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace PluginAcessos
{
    public class ComboPerfis : UserControl
    {
        public event EventHandler PerfilChanged;
        public event EventHandler ClickedDropdown;

        protected virtual void OnPerfilChanged()
        {
            PerfilChanged?.Invoke(this, EventArgs.Empty);
        }
        protected virtual void OnClickedDropdown()
        {
            ClickedDropdown?.Invoke(this, EventArgs.Empty);
        }

        private bool _loading;

        private IContainer components = null;
        private ComboBox comboBox1;

        private ComboPerfilModel PerfilSelected => (ComboPerfilModel)comboBox1.SelectedItem;

        private string _selectedPerfil => PerfilSelected?.Codigo;
        public int SelectedIndex
        {
            get { return comboBox1.SelectedIndex; }
        }

        public int? SelectedPerfilId => PerfilSelected?.Id;

        /// <summary>
        /// Gets the code of the user performing the change by reading a field named `Utilizador`
        /// through `ReflectionHelper` on the second open form.
        /// </summary>
        private string GetCurrentUserCode()
        {
            dynamic utilizador = ReflectionHelper.GetStaticFieldValue(System.Windows.Forms.Application.OpenForms[1], "Utilizador");
            return utilizador.CodFuncionario;
        }

        private void FillComboBox()
        {
            if (DesignMode)
                return;

            var perfis = new Perfis().GetList().Select(a => new ComboPerfilModel
            {
                Id = a.Id,
                Codigo = a.Codigo,
                Descricao = a.Descricao
            }).ToList();
            // A default-constructed entry takes index 0, ahead of every loaded profile.
            perfis.Insert(0, new ComboPerfilModel());

            comboBox1.ValueMember = "Id";
            comboBox1.DisplayMember = nameof(ComboPerfilModel.CodigoDescricao);

            // Assigning `DataSource` raises `SelectedIndexChanged`, so the flag keeps that from
            // surfacing as `PerfilChanged`; `finally` clears it even if binding throws.
            _loading = true;
            try
            {
                comboBox1.DataSource = perfis;
            }
            finally
            {
                _loading = false;
            }
        }

        public void Save(string selectedUser)
        {
            var previous = Perfis.GetFuncionarioPerfil(selectedUser)?.Id;
            // Writes only when the ids differ: a stored 3 against a selected 3 saves nothing, and
            // no stored profile with nothing selected compares null to null and saves nothing.
            if (previous != SelectedPerfilId)
                AcessosService.SaveUserPerfil(GetCurrentUserCode(), selectedUser, _selectedPerfil);
        }

        public bool MyLoad(string selectedUser)
        {
            var perfil = Perfis.GetFuncionarioPerfil(selectedUser);
            if (perfil != null)
            {
                if (comboBox1.Items.Count == 0)
                    FillComboBox();
                // Matches by `Codigo`, not by id. If no entry has that code, `item` is null, yet
                // the method still returns true.
                var item = comboBox1.Items.OfType<ComboPerfilModel>().FirstOrDefault(p => p.Codigo == perfil.Codigo);
                comboBox1.SelectedItem = item;
                return true;
            }
            else
            {
                // An employee with no profile gets an empty selection. `_loading` is false here,
                // so a change of index still raises `PerfilChanged`.
                comboBox1.SelectedIndex = -1;
                return false;
            }
        }

        public ComboPerfis()
        {
            InitializeComponent();
        }

        private void comboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!_loading)
                OnPerfilChanged();
        }

        private void ComboPerfis_Load(object sender, EventArgs e)
        {
            if (comboBox1.Items.Count == 0)
                FillComboBox();
        }

        private void comboBox1_DropDown(object sender, EventArgs e)
        {
            OnClickedDropdown();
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
            this.comboBox1 = new ComboBox();
            this.SuspendLayout();
            // 
            // comboBox1
            // 
            this.comboBox1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.comboBox1.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBox1.FormattingEnabled = true;
            this.comboBox1.Location = new Point(0, 0);
            this.comboBox1.Margin = new Padding(2);
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new Size(162, 21);
            this.comboBox1.TabIndex = 0;
            this.comboBox1.DropDown += new EventHandler(this.comboBox1_DropDown);
            this.comboBox1.SelectedIndexChanged += new EventHandler(this.comboBox1_SelectedIndexChanged);
            // 
            // ComboPerfis
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.AutoSize = true;
            this.Controls.Add(this.comboBox1);
            this.Margin = new Padding(2);
            this.Name = "ComboPerfis";
            this.Size = new Size(164, 23);
            this.Load += new EventHandler(this.ComboPerfis_Load);
            this.ResumeLayout(false);
        }
    }
}
