namespace MeapInstaller
{
    partial class IPAddressEntyGrid
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.BGIpAddressList = new DraveVel.BRIVOBEXBaseGrid();
            this.lbIpAddressTitle = new DraveVel.BRIVOBEXLabel();
            this.btnSubmitIPAddresses = new DraveVel.BRIVOBEXButton(this.components);
            this.csvImportButton = new DraveVel.BRIVOBEXButton(this.components);
            this.SuspendLayout();

            this.BGIpAddressList.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowDragToMoveRow = false;
            this.BGIpAddressList.AllowFilters = false;
            this.BGIpAddressList.AllowSummaries = false;
            this.BGIpAddressList.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.False;
            this.BGIpAddressList.AlternateRowBackColour = System.Drawing.Color.Empty;
            this.BGIpAddressList.AutoExpandGrid = true;
            this.BGIpAddressList.AutoScroll = true;
            this.BGIpAddressList.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(241)))), ((int)(((byte)(241)))), ((int)(((byte)(241)))));
            this.BGIpAddressList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.BGIpAddressList.DataSource = null;
            this.BGIpAddressList.DisplayExpandCollapseButtons = false;
            this.BGIpAddressList.DisplayExportExcelFormats = false;
            this.BGIpAddressList.DisplayExportToCSV = true;
            this.BGIpAddressList.DisplayExportToExcel = false;
            this.BGIpAddressList.DisplayExportToExcelHidden = false;
            this.BGIpAddressList.DisplayExportToPDF = false;
            this.BGIpAddressList.DisplayFilteringButton = false;
            this.BGIpAddressList.DisplayGrouping = true;
            this.BGIpAddressList.DisplayPrintButton = false;
            this.BGIpAddressList.DisplayRowCount = true;
            this.BGIpAddressList.DisplayToolStrip = true;
            this.BGIpAddressList.EnabledInBlank = true;
            this.BGIpAddressList.EnabledInBrowsing = true;
            this.BGIpAddressList.EnabledInCreating = true;
            this.BGIpAddressList.EnabledInDisabled = true;
            this.BGIpAddressList.EnabledInEditing = true;
            this.BGIpAddressList.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.BGIpAddressList.Location = new System.Drawing.Point(46, 48);
            this.BGIpAddressList.Name = "BGIpAddressList";
            this.BGIpAddressList.Print_DefaultLandscape = false;
            this.BGIpAddressList.PrintFontSize = 8;
            this.BGIpAddressList.PrintPreviewTopMost = false;
            this.BGIpAddressList.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.BGIpAddressList.BRIVOBEXDock = System.Windows.Forms.DockStyle.None;
            this.BGIpAddressList.ScrollBars = Infragistics.Win.UltraWinGrid.Scrollbars.Both;
            this.BGIpAddressList.ShowToolStripInPrint = true;
            this.BGIpAddressList.Size = new System.Drawing.Size(692, 356);
            this.BGIpAddressList.TabIndex = 0;
            this.BGIpAddressList.VisibleInBlank = true;
            this.BGIpAddressList.VisibleInBrowsing = true;
            this.BGIpAddressList.VisibleInCreating = true;
            this.BGIpAddressList.VisibleInDisabled = true;
            this.BGIpAddressList.VisibleInEditing = true;
            this.BGIpAddressList.XLDataTable = null;
            this.BGIpAddressList.XLHeader = "";
            this.BGIpAddressList.Load += new System.EventHandler(this.BGIpAddressList_Load);

            this.lbIpAddressTitle.AutoSize = true;
            this.lbIpAddressTitle.BackColor = System.Drawing.Color.Transparent;
            this.lbIpAddressTitle.FieldNameKey = "";
            this.lbIpAddressTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lbIpAddressTitle.Location = new System.Drawing.Point(222, 12);
            this.lbIpAddressTitle.Name = "lbIpAddressTitle";
            this.lbIpAddressTitle.Rotation = 0;
            this.lbIpAddressTitle.Size = new System.Drawing.Size(396, 20);
            this.lbIpAddressTitle.TabIndex = 1;
            this.lbIpAddressTitle.Text = "List of IP Addresses for MFP or ScanFront 400 devices";

            //
            // btnSubmitIPAddresses
            //
            this.btnSubmitIPAddresses.BackColor = System.Drawing.Color.Transparent;
            this.btnSubmitIPAddresses.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnSubmitIPAddresses.DisableDuringClick = false;
            this.btnSubmitIPAddresses.EnabledIn_Ignore = false;
            this.btnSubmitIPAddresses.EnabledInBlank = false;
            this.btnSubmitIPAddresses.EnabledInBrowsing = false;
            this.btnSubmitIPAddresses.EnabledInCreating = true;
            this.btnSubmitIPAddresses.EnabledInDisabled = false;
            this.btnSubmitIPAddresses.EnabledInEditing = true;
            this.btnSubmitIPAddresses.FlatAppearance.BorderColor = System.Drawing.Color.Silver;
            this.btnSubmitIPAddresses.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnSubmitIPAddresses.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSubmitIPAddresses.Location = new System.Drawing.Point(273, 416);
            this.btnSubmitIPAddresses.Name = "btnSubmitIPAddresses";
            this.btnSubmitIPAddresses.Size = new System.Drawing.Size(229, 33);
            this.btnSubmitIPAddresses.TabIndex = 2;
            this.btnSubmitIPAddresses.Text = " Submit Devices";
            this.btnSubmitIPAddresses.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnSubmitIPAddresses.UseVisualStyleBackColor = false;
            this.btnSubmitIPAddresses.VisibleIn_Ignore = false;
            this.btnSubmitIPAddresses.VisibleInBlank = true;
            this.btnSubmitIPAddresses.VisibleInBrowsing = true;
            this.btnSubmitIPAddresses.VisibleInCreating = true;
            this.btnSubmitIPAddresses.VisibleInDisabled = true;
            this.btnSubmitIPAddresses.VisibleInEditing = true;
            this.btnSubmitIPAddresses.Click += new System.EventHandler(this.btnSubmitIPAddresses_Click);

            this.csvImportButton.BackColor = System.Drawing.Color.Transparent;
            this.csvImportButton.DialogResult = System.Windows.Forms.DialogResult.None;
            this.csvImportButton.DisableDuringClick = false;
            this.csvImportButton.EnabledIn_Ignore = false;
            this.csvImportButton.EnabledInBlank = false;
            this.csvImportButton.EnabledInBrowsing = false;
            this.csvImportButton.EnabledInCreating = true;
            this.csvImportButton.EnabledInDisabled = false;
            this.csvImportButton.EnabledInEditing = true;
            this.csvImportButton.FlatAppearance.BorderColor = System.Drawing.Color.Silver;
            this.csvImportButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.csvImportButton.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.csvImportButton.Location = new System.Drawing.Point(46, 416);
            this.csvImportButton.Name = "csvImportButton";
            this.csvImportButton.Size = new System.Drawing.Size(133, 33);
            this.csvImportButton.TabIndex = 4;
            this.csvImportButton.Text = " Import from CSV";
            this.csvImportButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.csvImportButton.UseVisualStyleBackColor = false;
            this.csvImportButton.VisibleIn_Ignore = false;
            this.csvImportButton.VisibleInBlank = true;
            this.csvImportButton.VisibleInBrowsing = true;
            this.csvImportButton.VisibleInCreating = true;
            this.csvImportButton.VisibleInDisabled = true;
            this.csvImportButton.VisibleInEditing = true;
            this.csvImportButton.Click += new System.EventHandler(this.brivobexButton1_Click);

            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(800, 461);
            this.Controls.Add(this.csvImportButton);
            this.Controls.Add(this.btnSubmitIPAddresses);
            this.Controls.Add(this.lbIpAddressTitle);
            this.Controls.Add(this.BGIpAddressList);
            this.Name = "IPAddressEntyGrid";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "IP Address List - Entry";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private DraveVel.BRIVOBEXBaseGrid BGIpAddressList;
        private DraveVel.BRIVOBEXLabel lbIpAddressTitle;
        private DraveVel.BRIVOBEXButton btnSubmitIPAddresses;
        private DraveVel.BRIVOBEXButton csvImportButton;
    }
}
