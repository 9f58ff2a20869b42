namespace MeapInstaller
{
    partial class MFPSerialNumberGrid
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
            this.BGMfpSerialNumbers = new DraveVel.BRIVOBEXBaseGrid();
            this.lblMFPSerialNumbersTitle = new DraveVel.BRIVOBEXLabel();
            this.btnSubmitMFPSerialNumbers = new DraveVel.BRIVOBEXButton(this.components);
            this.SuspendLayout();

            this.BGMfpSerialNumbers.AllowAddNewInBlank = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowAddNewInBrowsing = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowAddNewInCreating = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowAddNewInDisabled = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowAddNewInEditing = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowDeleteInBlank = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowDeleteInBrowsing = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowDeleteInCreating = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowDeleteInDisabled = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowDeleteInEditing = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowDragToMoveRow = false;
            this.BGMfpSerialNumbers.AllowFilters = false;
            this.BGMfpSerialNumbers.AllowSummaries = false;
            this.BGMfpSerialNumbers.AllowUpdateInBlank = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowUpdateInBrowsing = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowUpdateInCreating = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowUpdateInDisabled = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AllowUpdateInEditing = Infragistics.Win.DefaultableBoolean.False;
            this.BGMfpSerialNumbers.AlternateRowBackColour = System.Drawing.Color.Empty;
            this.BGMfpSerialNumbers.AutoExpandGrid = true;
            this.BGMfpSerialNumbers.AutoScroll = true;
            this.BGMfpSerialNumbers.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(241)))), ((int)(((byte)(241)))), ((int)(((byte)(241)))));
            this.BGMfpSerialNumbers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.BGMfpSerialNumbers.DataSource = null;
            this.BGMfpSerialNumbers.DisplayExpandCollapseButtons = false;
            this.BGMfpSerialNumbers.DisplayExportToCSV = true;
            this.BGMfpSerialNumbers.DisplayExportToExcel = true;
            this.BGMfpSerialNumbers.DisplayExportToExcelHidden = true;
            this.BGMfpSerialNumbers.DisplayExportToPDF = true;
            this.BGMfpSerialNumbers.DisplayFilteringButton = true;
            this.BGMfpSerialNumbers.DisplayGrouping = true;
            this.BGMfpSerialNumbers.DisplayPrintButton = false;
            this.BGMfpSerialNumbers.DisplayRowCount = true;
            this.BGMfpSerialNumbers.DisplayToolStrip = true;
            this.BGMfpSerialNumbers.EnabledInBlank = true;
            this.BGMfpSerialNumbers.EnabledInBrowsing = true;
            this.BGMfpSerialNumbers.EnabledInCreating = true;
            this.BGMfpSerialNumbers.EnabledInDisabled = true;
            this.BGMfpSerialNumbers.EnabledInEditing = true;
            this.BGMfpSerialNumbers.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.BGMfpSerialNumbers.Location = new System.Drawing.Point(31, 63);
            this.BGMfpSerialNumbers.Name = "BGMfpSerialNumbers";
            this.BGMfpSerialNumbers.Print_DefaultLandscape = false;
            this.BGMfpSerialNumbers.PrintFontSize = 8;
            this.BGMfpSerialNumbers.PrintPreviewTopMost = false;
            this.BGMfpSerialNumbers.BRIVOBEXBorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.BGMfpSerialNumbers.BRIVOBEXDock = System.Windows.Forms.DockStyle.None;
            this.BGMfpSerialNumbers.ScrollBars = Infragistics.Win.UltraWinGrid.Scrollbars.Both;
            this.BGMfpSerialNumbers.ShowToolStripInPrint = true;
            this.BGMfpSerialNumbers.Size = new System.Drawing.Size(735, 324);
            this.BGMfpSerialNumbers.TabIndex = 0;
            this.BGMfpSerialNumbers.VisibleInBlank = true;
            this.BGMfpSerialNumbers.VisibleInBrowsing = true;
            this.BGMfpSerialNumbers.VisibleInCreating = true;
            this.BGMfpSerialNumbers.VisibleInDisabled = true;
            this.BGMfpSerialNumbers.VisibleInEditing = true;
            this.BGMfpSerialNumbers.XLDataTable = null;
            this.BGMfpSerialNumbers.XLHeader = "";
            this.BGMfpSerialNumbers.Load += new System.EventHandler(this.BGMfpSerialNumbers_Load);

            this.lblMFPSerialNumbersTitle.AutoSize = true;
            this.lblMFPSerialNumbersTitle.BackColor = System.Drawing.Color.Transparent;
            this.lblMFPSerialNumbersTitle.FieldNameKey = "";
            this.lblMFPSerialNumbersTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMFPSerialNumbersTitle.Location = new System.Drawing.Point(257, 23);
            this.lblMFPSerialNumbersTitle.Name = "lblMFPSerialNumbersTitle";
            this.lblMFPSerialNumbersTitle.Rotation = 0;
            this.lblMFPSerialNumbersTitle.Size = new System.Drawing.Size(232, 20);
            this.lblMFPSerialNumbersTitle.TabIndex = 2;
            this.lblMFPSerialNumbersTitle.Text = "Serial Numbers of MFP Devices";

            this.btnSubmitMFPSerialNumbers.BackColor = System.Drawing.Color.Transparent;
            this.btnSubmitMFPSerialNumbers.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnSubmitMFPSerialNumbers.DisableDuringClick = false;
            this.btnSubmitMFPSerialNumbers.EnabledIn_Ignore = false;
            this.btnSubmitMFPSerialNumbers.EnabledInBlank = false;
            this.btnSubmitMFPSerialNumbers.EnabledInBrowsing = false;
            this.btnSubmitMFPSerialNumbers.EnabledInCreating = true;
            this.btnSubmitMFPSerialNumbers.EnabledInDisabled = false;
            this.btnSubmitMFPSerialNumbers.EnabledInEditing = true;
            this.btnSubmitMFPSerialNumbers.FlatAppearance.BorderColor = System.Drawing.Color.Silver;
            this.btnSubmitMFPSerialNumbers.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnSubmitMFPSerialNumbers.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSubmitMFPSerialNumbers.Location = new System.Drawing.Point(261, 405);
            this.btnSubmitMFPSerialNumbers.Name = "btnSubmitMFPSerialNumbers";
            this.btnSubmitMFPSerialNumbers.Size = new System.Drawing.Size(229, 33);
            this.btnSubmitMFPSerialNumbers.TabIndex = 3;
            this.btnSubmitMFPSerialNumbers.Text = " Submit MFP Serial Numbers";
            this.btnSubmitMFPSerialNumbers.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnSubmitMFPSerialNumbers.UseVisualStyleBackColor = false;
            this.btnSubmitMFPSerialNumbers.VisibleIn_Ignore = false;
            this.btnSubmitMFPSerialNumbers.VisibleInBlank = true;
            this.btnSubmitMFPSerialNumbers.VisibleInBrowsing = true;
            this.btnSubmitMFPSerialNumbers.VisibleInCreating = true;
            this.btnSubmitMFPSerialNumbers.VisibleInDisabled = true;
            this.btnSubmitMFPSerialNumbers.VisibleInEditing = true;
            this.btnSubmitMFPSerialNumbers.Click += new System.EventHandler(this.btnSubmitMFPSerialNumbers_Click);

            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(800, 450);
            this.Controls.Add(this.btnSubmitMFPSerialNumbers);
            this.Controls.Add(this.lblMFPSerialNumbersTitle);
            this.Controls.Add(this.BGMfpSerialNumbers);
            this.Name = "MFPSerialNumberGrid";
            this.Text = "MFP Serial Numbers - Entry";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private DraveVel.BRIVOBEXBaseGrid BGMfpSerialNumbers;
        private DraveVel.BRIVOBEXLabel lblMFPSerialNumbersTitle;
        private DraveVel.BRIVOBEXButton btnSubmitMFPSerialNumbers;
    }
}
