/*
 * Shows the optional settings window, whose controls the designer's InitializeComponent creates
 * and lays out.
 */
using System.Windows.Forms;

namespace MeapInstaller.FORMS
{
    public partial class frmOptionalParameters : Form
    {
        public frmOptionalParameters()
        {
            // Creates the label, timeout box and apply button before anything uses them.
            InitializeComponent();
        }
    }
}
