/*
 * Drives the later wizard pages of a Windows Forms device installer. Tab-switch handlers set the
 * `Scan2xOnline` flag, and the tab-changed handler reads it to relabel the setup steps and fill a
 * device dropdown. The apply handler validates and builds a settings query, sends it through the
 * ScanFront API object, and reboots the device on success. Helpers pick a license zip, copy a CSV
 * to a fixed temp path, and build a modal installation report from success and failure IP lists.
 * The report can copy either list to the clipboard.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Diagnostics;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Drawing;
using System.Data;
using System.IO.Compression;
using Microsoft.Win32;
using System.Net.NetworkInformation;
using System.Runtime.InteropServices.ComTypes;

namespace MeapInstaller
{
    public partial class DeviceInstaller : System.Windows.Forms.Form
    {
        private void btnLocalInstallation_Click(object sender, EventArgs e)
        {
            // Moving to the device-choice page clears the online flag, so the later pages show the
            // URL-based labels. It also disables the HTTP protocol choice.
            tabWizardDeployment.SelectedTab = tabDeviceChoice.Tab;
            Scan2xOnline = false;
            cbSFHttpProtocol.Enabled = false;
        }
        private void btnBackEnvChoice_Click(object sender, EventArgs e)
        {
            // Going back to the environment page clears the same flag and protocol choice as the
            // local-install path. A new choice then starts from the local (URL-based) state.
            tabWizardDeployment.SelectedTab = tabEnviornmentInstallation.Tab;
            Scan2xOnline = false;
            cbSFHttpProtocol.Enabled = false;
        }

        private void btnSfApproachChoice_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabDeviceChoice.Tab;
        }

        private void btnSfSetupFinish_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabCloseSetup.Tab;
        }

        private void tabWizardDeployment_SelectedTabChanged(object sender, Infragistics.Win.UltraWinTabControl.SelectedTabChangedEventArgs e)
        {
            // The same page gets different captions depending on `Scan2xOnline`. Online asks for a
            // tenant name (and, on the MFP page, an authentication key). Otherwise it asks for a
            // URL and hides the key field.
            if (tabWizardDeployment.SelectedTab == tabSfIndiviualSetup.Tab && Scan2xOnline == true)
            {
                lblTenantName.Text = "Step 2 -  Tenant Name";
            }
            else if (tabWizardDeployment.SelectedTab == tabSfIndiviualSetup.Tab && Scan2xOnline == false)
            {
                lblTenantName.Text = "Step 2 -  Scan2x Client URL";
            }
            else if (tabWizardDeployment.SelectedTab == tabMFPSetupIPLicenseInstallationPart1.Tab && Scan2xOnline == true)
            {
                lblMFPTenantName.Text = "Step 2 -   Enter Tenant Name";
                lblMFPAuthKey.Visible = true;
                txtAuthenticationKey.Visible = true;
            }
            else if (tabWizardDeployment.SelectedTab == tabMFPSetupIPLicenseInstallationPart1.Tab && Scan2xOnline == false)
            {
                lblMFPTenantName.Text = "Step 2 -   Scan2x Server URL";
                lblMFPAuthKey.Visible = false;
                txtAuthenticationKey.Visible = false;
            }
            else if (tabWizardDeployment.SelectedTab == sfOptionalSettingsApply.Tab && IPAddressEntyGrid.dtIpAddress != null)
            {
                // The dropdown is rebuilt on each visit only when the grid table has rows. With
                // zero rows, the items from an earlier visit stay as they are.
                if (IPAddressEntyGrid.dtIpAddress.Rows.Count > 0)
                {
                    cbScanFrontIPAddresses.Items.Clear();
                    // The placeholder goes in at index 0 and is selected. The apply handler
                    // rejects any selection whose text contains "Select", so this entry stands for
                    // "nothing chosen".
                    cbScanFrontIPAddresses.Items.Add("Select Device");
                    cbScanFrontIPAddresses.SelectedIndex = 0;
                    cbScanFrontIPAddresses.Items.AddRange(IPAddressEntyGrid.dtIpAddress.Rows.OfType<DataRow>().Select(dr => (string)dr["IP Address"]).ToArray());
                }
            }
        }

        private void btnTenantHelpMFP_Click(object sender, EventArgs e)
        {
            // The online case is checked first, whatever tab is showing. The server-URL text only
            // appears on the MFP page when offline. Every other case falls to the client-URL text.
            if (Scan2xOnline == true)
            {
                MessageBox.Show("The tenant name can be viewed and captured from the the on-boarding acceptance email of Cloud MCS. The tenant name will be the first domain value in the URL.", "Scan2x Deployment Tool - Help", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else if (tabWizardDeployment.SelectedTab == tabMFPSetupIPLicenseInstallationPart1.Tab && Scan2xOnline == false)
            {
                MessageBox.Show("The Scan2x Web Server URL (Example: 'http://localhost:9009').", "Scan2x Deployment Tool - Help", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("The Scan2x Client URL is the the URL which opens the client (Example - 'http://localhost:80').", "Scan2x Deployment Tool - Help", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        private void linkLabel1_Click(object sender, EventArgs e)
        {
            string url = "https://help.product.example/en/index.htm?context=1780"; 
            OpenUrl(url);
        }

        /// <summary>
        /// Opens a link in two stages. First it tries the shell's default handler. If that throws,
        /// it runs `cmd start` with the URL quoted. A message box appears only when both attempts
        /// fail.
        /// </summary>
        private void OpenUrl(string url)
        {
            // Try default handler first
            try
            {
                var psi = new ProcessStartInfo
                {
                    FileName = url,
                    UseShellExecute = true // honors default browser
                };
                Process.Start(psi);
                return;
            }
            catch { /* fall through to cmd start */ }

            // Fallback: cmd start (quotes to avoid splitting on '&')
            try
            {
                var psi = new ProcessStartInfo
                {
                    FileName = "cmd.exe",
                    Arguments = "/c start \"\" \"" + url.Replace("\"", "^\"") + "\"",
                    CreateNoWindow = true,
                    WindowStyle = ProcessWindowStyle.Hidden
                };
                Process.Start(psi);
            }
            catch (Exception ex)
            {
                MessageBox.Show("Failed to open URL:\n" + ex.Message);
            }
        }

        private void btnOptionalSettingsScanFront_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = sfOptionalSettingsApply.Tab;
        }

        private async void btnApplySettingsSf_Click(object sender, EventArgs e)
        {
             
            string errorMessage = "Error : ";
            string QueryString = "";
            // The dropdown can only be empty if the optional-settings tab was never filled from
            // the IP grid. In that case the else branch reports that there are no devices.
            if (cbScanFrontIPAddresses.Items.Count > 0)
            {
                if (cbScanFrontIPAddresses.SelectedItem.ToString().Contains("Select"))
                {
                    errorMessage += "ScanFront has not been selected from the dropdown list.";
                    MessageBox.Show(errorMessage, "Scanfront Settings - Information", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                // Validation runs before the query is built. Any non-empty message blocks the
                // request, so range and required-field errors never reach the device.
                string verifyParameters = VerifyScanFrontSettings();
                if (!string.IsNullOrEmpty(verifyParameters))
                {
                    MessageBox.Show(verifyParameters, "Scanfront Settings - Information", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }

                if (!string.IsNullOrEmpty(txtOsBrowserTimeout.Text))
                {
                    QueryString += "browsertimeout=" + txtOsBrowserTimeout.Text;
                }

                if (cbOsNTPServerStatus.SelectedItem != null)
                {
                    // The "on" test comes before "off". When NTP is on with an empty primary
                    // address, nothing is added here, but validation has already stopped that
                    // case.
                    if (cbOsNTPServerStatus.SelectedItem.ToString().ToLower().Contains("on") && !string.IsNullOrEmpty(txtOsNTPPrimary.Text))
                    {
                        if (QueryString.Length > 0)
                        {
                            QueryString += string.Format("&ntpserver={0}&primaryntp={1}", "1", txtOsNTPPrimary.Text);
                        }
                        else
                        {
                            QueryString += string.Format("ntpserver={0}&primaryntp={1}", "1", txtOsNTPPrimary.Text);
                        }
                    }
                    else if (cbOsNTPServerStatus.SelectedItem.ToString().ToLower().Contains("off"))
                    {
                        if (QueryString.Length > 0)
                        {
                            QueryString += string.Format("&ntpserver={0}", "0");
                        }
                        else
                        {
                            QueryString += string.Format("ntpserver={0}", "0");
                        }
                    }
                }
                // With no timeout and no NTP selection there is nothing to send. The user is told
                // that nothing changed, and the device is never contacted.
                if (string.IsNullOrEmpty(QueryString))
                {
                    MessageBox.Show("No required changes have been applied. ScanFront settings have remained the same.", "Scanfront Settings - Information", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }

                // The selected dropdown text, an IP address, becomes the API target. The
                // connection call and the set-settings call are both awaited, in this order,
                // before any result is checked.
                var sfApi = new ScanFrontLib.ScanFrontAPI(cbScanFrontIPAddresses.SelectedItem.ToString());
                string connId = await sfApi.CreateConnectionResult();
                JObject setupSettingsResults = await sfApi.ExecuteSetBaseInfo(QueryString);
                // The connection result is read in order. `"1"` means the device needs a manual
                // restart. Any text containing "error" means a failed connection. Only after both
                // are ruled out is `result == "0"` treated as success and followed by a reboot.
                // Other result values end without a message.
                if (connId == "1")
                {
                    MessageBox.Show("The device has occurred an error and required to be restarted manually - Device IP (" + cbScanFrontIPAddresses.SelectedItem.ToString() + ")", "Scanfront Settings - Information", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                else if (connId.ToLower().Contains("error"))
                {
                    MessageBox.Show("The connection with the scanfront was not successful - Device IP (" + cbScanFrontIPAddresses.SelectedItem.ToString() + ")", "Scanfront Settings - Information", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                else if (setupSettingsResults["result"].Value<string>() == "0")
                {
                    MessageBox.Show("Settings have been sucessfully applied for ScanFront Device - " + cbScanFrontIPAddresses.SelectedItem.ToString(), "Scanfront Settings - Information", MessageBoxButtons.OK, MessageBoxIcon.Information);
                    await sfApi.RebootDeviceResult();
                }
            }
            else
            {
                MessageBox.Show("No ScanFront devices are listed to be configured.", "Scanfront Settings - Information", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
        }

        /// <summary>
        /// Returns the validation errors joined into one string, or an empty string when the input
        /// is valid. A blank timeout is allowed and skips the numeric check. A parsed timeout must
        /// lie between 1 and 100000000. The NTP message starts with a newline so it prints on its
        /// own line after a timeout error.
        /// </summary>
        public string VerifyScanFrontSettings()
        {
            string actionResult = "";
            int value = 0;
            if (!string.IsNullOrEmpty(txtOsBrowserTimeout.Text))
            {
                if (!Int32.TryParse(txtOsBrowserTimeout.Text, out value))
                {
                    actionResult += "Browser timeout value must be a numeric value.";
                }
                else if (value < 1 || value > 100000000)
                {
                    actionResult += "The Browser timeout value must be between 1 - 100000000 seconds.";
                }
            }

            if (cbOsNTPServerStatus.SelectedItem != null && !string.IsNullOrEmpty(cbOsNTPServerStatus.SelectedItem.ToString()))
            {
                // The primary NTP address is required only when the selected status text contains
                // "on".
                if (cbOsNTPServerStatus.SelectedItem.ToString().ToLower().Contains("on"))
                {
                    if (string.IsNullOrEmpty(txtOsNTPPrimary.Text))
                    {
                        actionResult += "\n Primary NTP IP Address cannot be left empty, because NTP Server is enabled";
                    }
                }
            }
            return actionResult;
        }

        private void openZipFile_Click(object sender, EventArgs e)
        {
            // The file dialog opens only when `verifyFiles`, called in license mode, returns an
            // empty list. Otherwise the click does nothing here.
            if (verifyFiles(isLicense: true, isInstallation: false).Count == 0)
            {
                try
                {
                    OpenFileDialog zipFileDialog = new OpenFileDialog();
                    zipFileDialog.Filter = "Zip Files|*.zip;*.rar";
                    zipFileDialog.Title = "Save a license file";
                    DialogResult fileDialogResult = zipFileDialog.ShowDialog();

                    if (fileDialogResult == DialogResult.OK)
                    {
                        // On OK with a chosen file, the path is stored and locked as read-only.
                        // The form is re-enabled and the wizard moves to the first MFP license
                        // page.
                        if (zipFileDialog.FileName != "")
                        {
                            txtLicenseZipFolderDir.Text = zipFileDialog.FileName;
                            txtLicenseZipFolderDir.ReadOnly = true;
                            this.Enabled = true;
                            tabWizardDeployment.SelectedTab = tabMFPSetupIPLicenseInstallationPart1.Tab;
                        }
                    }
                    else if (fileDialogResult == DialogResult.Cancel)
                    {
                        this.Enabled = true;

                    }

                    // A cancelled dialog leaves `FileName` empty, so this error box also appears
                    // after Cancel, not only after an empty selection.
                    if (zipFileDialog.FileName == "")
                    {
                        MessageBox.Show("Zip file is not saved", "Zip File Is Not Saved", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
                catch (Exception Error)
                {
                    MessageBox.Show("Error" + Error.Message
                        , "License Information", MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
            }
             
        }

        private void tabMFPLicenseInputText_Paint(object sender, PaintEventArgs e)
        {

        }

        private void label7_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Creates the "Update Server URL Only" checkbox in code at a fixed spot in `panel11` and
        /// hooks up its handler. `BringToFront` keeps it above any controls that overlap it in the
        /// panel.
        /// </summary>
        private void AddMFPUpdateServerUrlOnlyCheckbox()
        {
            chkMFPUpdateServerUrlOnly = new CheckBox();
            chkMFPUpdateServerUrlOnly.Text = "Update Server URL Only";
            chkMFPUpdateServerUrlOnly.AutoSize = true;
            chkMFPUpdateServerUrlOnly.Location = new Point(264, 205);
            chkMFPUpdateServerUrlOnly.CheckedChanged += chkMFPUpdateServerUrlOnly_CheckedChanged;
            this.panel11.Controls.Add(chkMFPUpdateServerUrlOnly);
            chkMFPUpdateServerUrlOnly.BringToFront();
        }

        private void chkMFPUpdateServerUrlOnly_CheckedChanged(object sender, EventArgs e)
        {
            // Checking the box disables the time-zone controls. The license path field and upload
            // button are enabled only when the box is unchecked and the second flag read here is
            // false.
            bool serverUrlOnly = chkMFPUpdateServerUrlOnly.Checked;
            cbTimeZoneMFP.Enabled = !serverUrlOnly;
            btnDetectTimeZoneMFP.Enabled = !serverUrlOnly;
            txtLicenseZipFolderDir.Enabled = !serverUrlOnly && !canonCDSEnabled;
            btnUploadLicenseZip.Enabled = !serverUrlOnly && !canonCDSEnabled;
        }

        /// <summary>
        /// Copies the given CSV to `temp\LicenseCsv\serialNumbers.csv` under the process's current
        /// working directory and returns that path. The directory is created on demand. The fixed
        /// file name and the overwrite flag mean each call replaces the previous copy.
        /// </summary>
        private string CopyLicenseCsvToSafeTempPath(string originalCsvPath)
        {
            string tempDir = Path.Combine(Environment.CurrentDirectory, "temp", "LicenseCsv");
            if (!Directory.Exists(tempDir))
            {
                Directory.CreateDirectory(tempDir);
            }

            string safeCsvPath = Path.Combine(tempDir, "serialNumbers.csv");
            File.Copy(originalCsvPath, safeCsvPath, true);
            return safeCsvPath;
        }

        private void SetAppVersionInTitle()
        {
            // Appends to the current title rather than setting it, so each call adds another " -
            // v" suffix.
            this.Text = this.Text + " - v" + Application.ProductVersion;
        }

        private void ShowMFPInstallationReport(string reportText, List<string> successIPs, List<string> failedIPs)
        {
            int successCount = successIPs == null ? 0 : successIPs.Where(x => !string.IsNullOrWhiteSpace(x)).Distinct().Count();
            int failedCount = failedIPs == null ? 0 : failedIPs.Where(x => !string.IsNullOrWhiteSpace(x)).Distinct().Count();

            Form reportForm = new Form();
            reportForm.Text = "MFP - Installation Report";
            reportForm.StartPosition = FormStartPosition.CenterParent;
            reportForm.Size = new Size(650, 460);
            reportForm.FormBorderStyle = FormBorderStyle.FixedDialog;
            reportForm.MaximizeBox = false;
            reportForm.MinimizeBox = false;
            reportForm.ShowInTaskbar = false;
            reportForm.BackColor = SystemColors.Control;

            PictureBox icon = new PictureBox();
            icon.Image = SystemIcons.Information.ToBitmap();
            icon.SizeMode = PictureBoxSizeMode.AutoSize;
            icon.Location = new Point(22, 28);

            Label header = new Label();
            header.Text = "Installation process has been completed.";
            header.AutoSize = true;
            header.Font = new Font("Microsoft Sans Serif", 10F, FontStyle.Bold);
            header.Location = new Point(78, 24);

            Label summary = new Label();
            summary.Text = "Successful: " + successCount.ToString() + "    Failed: " + failedCount.ToString();
            summary.AutoSize = true;
            summary.Font = new Font("Microsoft Sans Serif", 9F, FontStyle.Regular);
            summary.Location = new Point(80, 50);

            RichTextBox reportTextBox = new RichTextBox();
            reportTextBox.Multiline = true;
            reportTextBox.ReadOnly = true;
            reportTextBox.ScrollBars = RichTextBoxScrollBars.Vertical;
            reportTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            reportTextBox.BackColor = Color.White;
            // The "Device IP - " prefix is replaced by three spaces for display only. The raw
            // lists behind the copy buttons keep their own values.
            string displayReportText = reportText.Replace("Device IP - ", "   ");
            reportTextBox.Text = displayReportText;
            reportTextBox.Location = new Point(80, 82);
            reportTextBox.Size = new Size(535, 250);
            reportTextBox.Font = new Font("Microsoft Sans Serif", 9F, FontStyle.Regular);
            reportTextBox.TabStop = false;
            reportTextBox.WordWrap = true;
            reportTextBox.DetectUrls = false;
            // Formatting is applied in order. `SelectAll` sets the indents and regular font for
            // the whole text. Then the headings are made bold. `Select(0, 0)` finally clears the
            // selection so the text does not open highlighted.
            reportTextBox.SelectAll();
            reportTextBox.SelectionIndent = 10;
            reportTextBox.SelectionRightIndent = 10;
            reportTextBox.SelectionFont = new Font("Microsoft Sans Serif", 9F, FontStyle.Regular);
            ApplyReportHeadingStyle(reportTextBox, "Installed Devices -");
            ApplyReportHeadingStyle(reportTextBox, "Device Failures -");
            reportTextBox.Select(0, 0);

            Button copySuccessButton = new Button();
            copySuccessButton.Text = "Copy Success";
            copySuccessButton.Size = new Size(120, 32);
            copySuccessButton.Location = new Point(245, 355);
            copySuccessButton.Click += (sender, e) =>
            {
                CopyIPListToClipboard(successIPs, "successful");
            };

            Button copyFailedButton = new Button();
            copyFailedButton.Text = "Copy Failed";
            copyFailedButton.Size = new Size(120, 32);
            copyFailedButton.Location = new Point(375, 355);
            copyFailedButton.Click += (sender, e) =>
            {
                CopyIPListToClipboard(failedIPs, "failed");
            };

            Button btnOk = new Button();
            btnOk.Text = "OK";
            btnOk.Size = new Size(105, 32);
            btnOk.Location = new Point(510, 355);
            btnOk.Click += (sender, e) =>
            {
                reportForm.Close();
            };

            reportForm.Controls.Add(icon);
            reportForm.Controls.Add(header);
            reportForm.Controls.Add(summary);
            reportForm.Controls.Add(reportTextBox);
            reportForm.Controls.Add(copySuccessButton);
            reportForm.Controls.Add(copyFailedButton);
            reportForm.Controls.Add(btnOk);
            // Enter closes the dialog through `AcceptButton`. Focus moves to OK once the form is
            // shown, and the read-only text box has `TabStop` off, so the button keeps the
            // keyboard focus.
            reportForm.AcceptButton = btnOk;
            reportForm.Shown += (sender, e) =>
            {
                btnOk.Focus();
            };
            // Passing `this` as owner lets `CenterParent` center the report over the installer
            // window, and it blocks the installer until the report closes.
            reportForm.ShowDialog(this);
        }

        /// <summary>
        /// Only the first occurrence of the heading is found by `IndexOf`. It is bolded using the
        /// box's current font family and size. If the heading is missing, nothing changes.
        /// </summary>
        private void ApplyReportHeadingStyle(RichTextBox reportBox, string headingText)
        {
            int headingIndex = reportBox.Text.IndexOf(headingText);
            if (headingIndex >= 0)
            {
                reportBox.Select(headingIndex, headingText.Length);
                reportBox.SelectionFont = new Font(reportBox.Font, FontStyle.Bold);
                reportBox.SelectionIndent = 10;
            }
        }

        private void CopyIPListToClipboard(List<string> ips, string listName)
        {
            // Blank entries and duplicates are removed, and the rest are joined one per line. A
            // null or fully blank list gives empty text, and an information box is shown instead
            // of touching the clipboard.
            string clipboardText = ips == null ? string.Empty : string.Join(Environment.NewLine, ips.Where(x => !string.IsNullOrWhiteSpace(x)).Distinct());
            if (string.IsNullOrWhiteSpace(clipboardText))
            {
                MessageBox.Show("No " + listName + " IPs to copy.", "Copy IPs", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            Clipboard.SetText(clipboardText);
            // The list name is capitalised for the confirmation, so "successful" becomes
            // "Successful IPs copied.".
            MessageBox.Show(listName.Substring(0, 1).ToUpper() + listName.Substring(1) + " IPs copied.", "Copy IPs", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        protected override void Dispose(bool disposing)
        {
            // `components` holds designer-created components. They are released only on an
            // explicit dispose, not during finalization, before the base form cleans up.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
