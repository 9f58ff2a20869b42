/*
 * Lets the user edit MFP serial numbers in a DataTable shared through a static field: the
 * constructor stores the caller's table, the grid's Load handler binds it and allows editing,
 * adding and deleting, and submit commits edits and closes.
 */
using System;
using System.Data;
using System.Windows.Forms;

namespace MeapInstaller
{
    public partial class MFPSerialNumberGrid : Form
    {
        /// <summary>
        /// Static, so all instances share one table.
        /// </summary>
        public static DataTable dtMFPSerialNumbers;

        public MFPSerialNumberGrid(DataTable InDtMFPSerialNumbers)
        {
            dtMFPSerialNumbers = InDtMFPSerialNumbers;
            InitializeComponent();
        }

        private void BGMfpSerialNumbers_Load(object sender, EventArgs e)
        {
            BGMfpSerialNumbers.DataSource = dtMFPSerialNumbers;

            // Check and enable editing
            BGMfpSerialNumbers.Grid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;

            // Enable adding new rows
            BGMfpSerialNumbers.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom;

            // Enable deleting rows
            BGMfpSerialNumbers.Grid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True;
        }

        private void btnSubmitMFPSerialNumbers_Click(object sender, EventArgs e)
        {
            // Commits the edit in progress into the table; unlike the IP address form, blank rows
            // are not removed.
            BGMfpSerialNumbers.Grid.UpdateData();
            Close();
        }
    }
}
