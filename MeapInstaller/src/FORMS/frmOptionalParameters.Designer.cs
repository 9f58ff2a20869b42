namespace MeapInstaller.FORMS
{
    partial class frmOptionalParameters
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
            this.brivobexLabel1 = new DraveVel.BRIVOBEXLabel();
            this.brivobexLabel2 = new DraveVel.BRIVOBEXLabel();
            this.txtOSBrowsetTimeout = new DraveVel.BRIVOBEXTextBox();
            this.btnApplyOSSF = new DraveVel.BRIVOBEXButton(this.components);
            this.SuspendLayout();
            // 
            // brivobexLabel1
            // 
            this.brivobexLabel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.brivobexLabel1.AutoSize = true;
            this.brivobexLabel1.BackColor = System.Drawing.Color.Transparent;
            this.brivobexLabel1.FieldNameKey = "";
            this.brivobexLabel1.Font = new System.Drawing.Font("Microsoft Sans Serif", 13.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.brivobexLabel1.Location = new System.Drawing.Point(270, 20);
            this.brivobexLabel1.Name = "brivobexLabel1";
            this.brivobexLabel1.Rotation = 0;
            this.brivobexLabel1.Size = new System.Drawing.Size(197, 29);
            this.brivobexLabel1.TabIndex = 0;
            this.brivobexLabel1.Text = "Optional Settings";
            // 
            // brivobexLabel2
            // 
            this.brivobexLabel2.AutoSize = true;
            this.brivobexLabel2.BackColor = System.Drawing.Color.Transparent;
            this.brivobexLabel2.FieldNameKey = "";
            this.brivobexLabel2.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.brivobexLabel2.Location = new System.Drawing.Point(12, 85);
            this.brivobexLabel2.Name = "brivobexLabel2";
            this.brivobexLabel2.Rotation = 0;
            this.brivobexLabel2.Size = new System.Drawing.Size(137, 20);
            this.brivobexLabel2.TabIndex = 1;
            this.brivobexLabel2.Text = "Browser Timeout";
            // 
            // txtOSBrowsetTimeout
            // 
            this.txtOSBrowsetTimeout.AlwaysTrimTextboxValue = true;
            this.txtOSBrowsetTimeout.ChangeColorsOnFocus = true;
            this.txtOSBrowsetTimeout.EnabledIn_Ignore = false;
            this.txtOSBrowsetTimeout.EnabledInBlank = false;
            this.txtOSBrowsetTimeout.EnabledInBrowsing = false;
            this.txtOSBrowsetTimeout.EnabledInCreating = true;
            this.txtOSBrowsetTimeout.EnabledInDisabled = false;
            this.txtOSBrowsetTimeout.EnabledInEditing = true;
            this.txtOSBrowsetTimeout.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtOSBrowsetTimeout.HighlightTextOnFocus = false;
            this.txtOSBrowsetTimeout.Location = new System.Drawing.Point(169, 83);
            this.txtOSBrowsetTimeout.MaxLines = 0;
            this.txtOSBrowsetTimeout.Name = "txtOSBrowsetTimeout";
            this.txtOSBrowsetTimeout.BRIVOBEXText = "";
            this.txtOSBrowsetTimeout.Size = new System.Drawing.Size(243, 26);
            this.txtOSBrowsetTimeout.TabIndex = 2;
            this.txtOSBrowsetTimeout.VisibleIn_Ignore = false;
            this.txtOSBrowsetTimeout.VisibleInBlank = true;
            this.txtOSBrowsetTimeout.VisibleInBrowsing = true;
            this.txtOSBrowsetTimeout.VisibleInCreating = true;
            this.txtOSBrowsetTimeout.VisibleInDisabled = true;
            this.txtOSBrowsetTimeout.VisibleInEditing = true;
            // 
            // btnApplyOSSF
            // 
            this.btnApplyOSSF.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnApplyOSSF.BackColor = System.Drawing.Color.Transparent;
            this.btnApplyOSSF.DisableDuringClick = false;
            this.btnApplyOSSF.EnabledIn_Ignore = false;
            this.btnApplyOSSF.EnabledInBlank = false;
            this.btnApplyOSSF.EnabledInBrowsing = false;
            this.btnApplyOSSF.EnabledInCreating = true;
            this.btnApplyOSSF.EnabledInDisabled = false;
            this.btnApplyOSSF.EnabledInEditing = true;
            this.btnApplyOSSF.FlatAppearance.BorderColor = System.Drawing.Color.Silver;
            this.btnApplyOSSF.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnApplyOSSF.Location = new System.Drawing.Point(438, 244);
            this.btnApplyOSSF.Name = "btnApplyOSSF";
            this.btnApplyOSSF.Size = new System.Drawing.Size(177, 49);
            this.btnApplyOSSF.TabIndex = 3;
            this.btnApplyOSSF.Text = " Apply Settings";
            this.btnApplyOSSF.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.btnApplyOSSF.UseVisualStyleBackColor = false;
            this.btnApplyOSSF.VisibleIn_Ignore = false;
            this.btnApplyOSSF.VisibleInBlank = true;
            this.btnApplyOSSF.VisibleInBrowsing = true;
            this.btnApplyOSSF.VisibleInCreating = true;
            this.btnApplyOSSF.VisibleInDisabled = true;
            this.btnApplyOSSF.VisibleInEditing = true;
            // 
            // frmOptionalParameters
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(632, 308);
            this.Controls.Add(this.btnApplyOSSF);
            this.Controls.Add(this.txtOSBrowsetTimeout);
            this.Controls.Add(this.brivobexLabel2);
            this.Controls.Add(this.brivobexLabel1);
            this.Name = "frmOptionalParameters";
            this.Text = "ScanFront - Optional Settings";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private DraveVel.BRIVOBEXLabel brivobexLabel1;
        private DraveVel.BRIVOBEXLabel brivobexLabel2;
        private DraveVel.BRIVOBEXTextBox txtOSBrowsetTimeout;
        private DraveVel.BRIVOBEXButton btnApplyOSSF;
    }
}
