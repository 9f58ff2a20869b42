using System;
using System.Windows.Forms;

namespace MeapInstaller
{
    /// <summary>
    /// Asks for the credentials of one device during the MFP installation. The installer reads the
    /// static fields after ShowDialog returns OK.
    /// </summary>
    public partial class AuthenticationDetail : Form
    {
        public static string username = "";
        public static string password = "";
        /// <summary>
        /// "True" when the credentials are to be used for every further device, else "False".
        /// </summary>
        public static string samePassword = "";

        public AuthenticationDetail(string ip, string authTypeName)
        {
            InitializeComponent();
            lblDevice.Text = "Device IP - " + ip + Environment.NewLine + "Authentication - " + authTypeName;
        }

        private void btnSubmitCredentials_Click(object sender, EventArgs e)
        {
            username = txtUsername.Text;
            password = txtPassword.Text;
            samePassword = chkSameCredentials.Checked.ToString();
            DialogResult = DialogResult.OK;
            Close();
        }
    }
}
