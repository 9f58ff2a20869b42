using System.Drawing;
using System.Windows.Forms;

namespace MeapInstaller
{
    partial class AuthenticationDetail
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.lblDevice = new Label() { Name = "lblDevice", Bounds = new Rectangle(20, 15, 380, 36) };
            this.lblUsername = new Label() { Name = "lblUsername", Bounds = new Rectangle(20, 63, 90, 20), Text = "Username" };
            this.txtUsername = new TextBox() { Name = "txtUsername", Bounds = new Rectangle(120, 60, 280, 20) };
            this.lblPassword = new Label() { Name = "lblPassword", Bounds = new Rectangle(20, 93, 90, 20), Text = "Password" };
            this.txtPassword = new TextBox() { Name = "txtPassword", Bounds = new Rectangle(120, 90, 280, 20), UseSystemPasswordChar = true };
            this.chkSameCredentials = new CheckBox() { Name = "chkSameCredentials", Bounds = new Rectangle(120, 120, 280, 20), Text = "Use these credentials for every device" };
            this.btnSubmitCredentials = new Button() { Name = "btnSubmitCredentials", Bounds = new Rectangle(200, 155, 95, 30), Text = "Submit" };
            this.btnCancelCredentials = new Button() { Name = "btnCancelCredentials", Bounds = new Rectangle(305, 155, 95, 30), Text = "Cancel", DialogResult = DialogResult.Cancel };
            this.btnSubmitCredentials.Click += new System.EventHandler(this.btnSubmitCredentials_Click);
            this.SuspendLayout();
            this.AcceptButton = this.btnSubmitCredentials;
            this.CancelButton = this.btnCancelCredentials;
            this.ClientSize = new Size(420, 200);
            this.Controls.AddRange(new Control[] { this.lblDevice, this.lblUsername, this.txtUsername, this.lblPassword,
                this.txtPassword, this.chkSameCredentials, this.btnSubmitCredentials, this.btnCancelCredentials });
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AuthenticationDetail";
            this.StartPosition = FormStartPosition.Manual;
            this.Text = "MFP - Device Credentials";
            this.ResumeLayout(false);
        }

        private Label lblDevice;
        private Label lblUsername;
        private TextBox txtUsername;
        private Label lblPassword;
        private TextBox txtPassword;
        private CheckBox chkSameCredentials;
        private Button btnSubmitCredentials;
        private Button btnCancelCredentials;
    }
}
