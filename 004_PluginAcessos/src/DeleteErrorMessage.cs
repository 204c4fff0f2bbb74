/*
 * A fixed-size modal warning with one OK button, centred on its owner; Enter and Escape both press
 * that button, so it always closes with DialogResult.OK.
 */
using System.Drawing;
using System.Windows.Forms;

namespace PluginAcessos
{
    /// <summary>
    /// Told when a profile cannot be deleted because employees still have it.
    /// </summary>
    public class DeleteErrorMessage : Form
    {
        private Label lblMensagem;
        private PictureBox picIcon;
        private Button btnOk;

        public DeleteErrorMessage()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            picIcon = new PictureBox();
            lblMensagem = new Label();
            btnOk = new Button();
            SuspendLayout();
            // 
            // picIcon
            // 
            picIcon.Image = SystemIcons.Warning.ToBitmap();
            picIcon.Location = new Point(16, 16);
            picIcon.Name = "picIcon";
            picIcon.Size = new Size(32, 32);
            picIcon.SizeMode = PictureBoxSizeMode.CenterImage;
            // 
            // lblMensagem
            // 
            lblMensagem.Location = new Point(60, 16);
            lblMensagem.Name = "lblMensagem";
            lblMensagem.Size = new Size(300, 48);
            lblMensagem.Text = "Este perfil não pode ser eliminado porque está atribuído a utilizadores. Retire-lhes o perfil e tente de novo.";
            // 
            // btnOk
            // 
            btnOk.DialogResult = DialogResult.OK;
            btnOk.Location = new Point(285, 76);
            btnOk.Name = "btnOk";
            btnOk.Size = new Size(75, 25);
            btnOk.Text = "OK";
            // 
            // DeleteErrorMessage
            // 
            AcceptButton = btnOk;
            CancelButton = btnOk;
            ClientSize = new Size(376, 114);
            Controls.Add(picIcon);
            Controls.Add(lblMensagem);
            Controls.Add(btnOk);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "DeleteErrorMessage";
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Eliminar perfil";
            ResumeLayout(false);
        }
    }
}
