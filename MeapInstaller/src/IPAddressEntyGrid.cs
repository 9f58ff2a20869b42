/*
 * Lets the user edit a list of device IP addresses held in a DataTable shared through the static
 * field dtIpAddress. The constructor stores the caller's table. The grid's Load handler binds that
 * table, unlocks editing, adding and deleting, and adds two runtime buttons for removing selected
 * rows and clearing the list. Submit, remove and clear first commit pending grid edits with
 * UpdateData, and submit and remove then call RemoveEmptyAndDeletedRows to drop blank entries and
 * accept changes. CSV import appends rows parsed from a file and closes the form.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace MeapInstaller
{
    public partial class IPAddressEntyGrid : Form
    {
        /// <summary>
        /// Static, so every instance of this form and any code reading the field share one table;
        /// constructing another form replaces it.
        /// </summary>
        public static DataTable dtIpAddress;

        /// <summary>
        /// Keeps a reference to the caller's table, so grid edits land in that same table unless
        /// the CSV import has to create one because it is null.
        /// </summary>
        public IPAddressEntyGrid(DataTable InDtIpAddresses)
        {
            dtIpAddress = InDtIpAddresses;
            InitializeComponent();
        }

        /// <summary>
        /// Binds the grid to the shared table, which may be null, and overrides the designer's
        /// locked-down settings so rows can be edited, added through a template row at the bottom,
        /// and deleted. Delete is switched on for the blank, browsing, creating and editing modes,
        /// while the disabled mode keeps the designer's False.
        /// </summary>
        private void BGIpAddressList_Load(object sender, EventArgs e)
        {
            BGIpAddressList.DataSource = dtIpAddress;

            // Check and enable editing
            BGIpAddressList.Grid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;

            // Enable adding new rows
            BGIpAddressList.Grid.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.TemplateOnBottom;

            // Enable deleting rows
            BGIpAddressList.Grid.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True;

            // Ensure delete is allowed in the grid modes
            BGIpAddressList.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.True;
            BGIpAddressList.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.True;
            BGIpAddressList.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.True;
            BGIpAddressList.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.True;

            // Called from Load, so the two extra buttons are added each time this handler runs.
            AddIpManagementButtons();
        }

        private void btnSubmitIPAddresses_Click(object sender, EventArgs e)
        {
            // Commits the value still in a cell editor into the table before cleanup, so it is not
            // lost or judged blank; the designer also gives this button DialogResult OK.
            BGIpAddressList.Grid.UpdateData();
            RemoveEmptyAndDeletedRows();
            Close();
        }

        private void brivobexButton1_Click(object sender, EventArgs e)
        {
            OpenFileDialog openFileDialog = new OpenFileDialog();
            openFileDialog.InitialDirectory = "C:\\";
            openFileDialog.Filter = "CSV Files (*.csv)|*.csv";
            openFileDialog.CheckFileExists = true;
            openFileDialog.CheckPathExists = true;
            openFileDialog.Multiselect = false;

            if (openFileDialog.ShowDialog() == DialogResult.OK)
            {
                string importCsvFile = openFileDialog.FileName;

                try
                {
                    using (var reader = new System.IO.StreamReader(importCsvFile))
                    {
                        while (!reader.EndOfStream)
                        {
                            var line = reader.ReadLine();
                            if (string.IsNullOrWhiteSpace(line))
                            {
                                continue;
                            }

                            var ipAddress = line.Split(',')[0].Trim();
                            if (string.IsNullOrWhiteSpace(ipAddress))
                            {
                                continue;
                            }

                            // A null table is replaced by a new one with a single string column
                            // named as RemoveEmptyAndDeletedRows expects; the grid is not rebound
                            // to it.
                            if (dtIpAddress == null)
                            {
                                dtIpAddress = new DataTable();
                                dtIpAddress.Columns.Add("IP Address", typeof(string));
                            }
                            // The value goes into the first column of whichever table is present.
                            dtIpAddress.Rows.Add(ipAddress);
                        }
                    }
                }
                catch (Exception ex)
                {
                    // Rows read before the failure stay in the table, and the form still closes
                    // below.
                    MessageBox.Show("An error occurred while reading the CSV file: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

                BGIpAddressList.Grid.UpdateData();
                Close();
            }
        }

        /// <summary>
        /// Creates two standard buttons in code on the designer buttons' row (y 416), at x 515 and
        /// 633 and 105 wide each, so they end at 620 and 738, the second lining up with the grid's
        /// right edge (46 + 692).
        /// </summary>
        private void AddIpManagementButtons()
        {
            const int buttonY = 416;
            const int removeSelectedButtonX = 515;
            const int clearAllButtonX = 633;

            Button removeSelectedButton = new Button();
            removeSelectedButton.Text = "Remove Selected";
            removeSelectedButton.Location = new System.Drawing.Point(removeSelectedButtonX, buttonY);
            removeSelectedButton.Size = new System.Drawing.Size(105, 33);
            removeSelectedButton.FlatStyle = FlatStyle.Flat;
            removeSelectedButton.Click += new System.EventHandler(this.btnRemoveSelectedIP_Click);
            this.Controls.Add(removeSelectedButton);
            // Puts the button at the top of the z-order so no other control covers it.
            removeSelectedButton.BringToFront();

            Button clearAllButton = new Button();
            clearAllButton.Text = "Clear All";
            clearAllButton.Location = new System.Drawing.Point(clearAllButtonX, buttonY);
            clearAllButton.Size = new System.Drawing.Size(105, 33);
            clearAllButton.FlatStyle = FlatStyle.Flat;
            clearAllButton.Click += new System.EventHandler(this.btnClearIPAddresses_Click);
            this.Controls.Add(clearAllButton);
            clearAllButton.BringToFront();
        }

        /// <summary>
        /// Deletes the grid's selected rows, or the active row when nothing is selected, then
        /// purges them from the table.
        /// </summary>
        private void btnRemoveSelectedIP_Click(object sender, EventArgs e)
        {
            BGIpAddressList.Grid.UpdateData();

            var rowsToDelete = new List<DataRow>();

            foreach (Infragistics.Win.UltraWinGrid.UltraGridRow row in BGIpAddressList.Grid.Selected.Rows)
            {
                // ListObject is a DataRowView only for rows bound to the table, so other rows are
                // skipped; Contains keeps a row from being listed twice. Rows are gathered first
                // so deleting does not change the selection being iterated.
                if (row.ListObject is DataRowView drv && !rowsToDelete.Contains(drv.Row))
                {
                    rowsToDelete.Add(drv.Row);
                }
            }

            // Falls back to the active row only when no selected row yielded a data row.
            if (rowsToDelete.Count == 0 && BGIpAddressList.Grid.ActiveRow != null)
            {
                if (BGIpAddressList.Grid.ActiveRow.ListObject is DataRowView activeRowView)
                {
                    rowsToDelete.Add(activeRowView.Row);
                }
            }

            foreach (var row in rowsToDelete)
            {
                // Delete drops a newly added row at once and only marks other rows as Deleted; the
                // AcceptChanges in RemoveEmptyAndDeletedRows removes those.
                row.Delete();
            }

            RemoveEmptyAndDeletedRows();
        }

        /// <summary>
        /// Clear empties the table and AcceptChanges leaves no pending row states; a null table is
        /// left alone.
        /// </summary>
        private void btnClearIPAddresses_Click(object sender, EventArgs e)
        {
            BGIpAddressList.Grid.UpdateData();
            if (dtIpAddress != null)
            {
                dtIpAddress.Clear();
                dtIpAddress.AcceptChanges();
            }
        }

        /// <summary>
        /// Returns without change when there is no table or it has no "IP Address" column.
        /// </summary>
        private void RemoveEmptyAndDeletedRows()
        {
            if (dtIpAddress == null || !dtIpAddress.Columns.Contains("IP Address"))
            {
                return;
            }

            // Rows already marked Deleted are filtered out first because reading their values
            // throws. Convert.ToString turns DBNull into an empty string, so null cells count as
            // blank. ToList fixes the list before any row is deleted.
            var rowsToRemove = dtIpAddress.Rows
                .Cast<DataRow>()
                .Where(row => row.RowState != DataRowState.Deleted && string.IsNullOrWhiteSpace(Convert.ToString(row["IP Address"])))
                .ToList();

            foreach (var row in rowsToRemove)
            {
                row.Delete();
            }

            // Commits every pending change: rows marked Deleted, including ones deleted in the
            // grid, are removed and the rest become Unchanged, so afterwards added or edited rows
            // can't be told apart from old ones.
            dtIpAddress.AcceptChanges();
        }
    }
}
