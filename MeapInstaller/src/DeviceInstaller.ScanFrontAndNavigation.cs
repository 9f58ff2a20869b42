/*
 * Drives a multi-tab deployment wizard for scanners and MFPs. The main ScanFront handler checks
 * the server URL or tenant name and the IP grid, collecting every problem into one message. If
 * there are none, it connects to each device in turn through ScanFrontAPI, reads its settings,
 * builds one query string of timezone, clock, DNS and server values, and applies it. The installed
 * and skipped IP lists live on the form, so a later click retries only devices that are not yet
 * installed. Timezone combo boxes and the summer-time flag both come from a JSON data file. The
 * remaining handlers switch wizard tabs, toggle mode flags and controls, save logs and react to
 * background workers.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using MeapInstaller.Properties;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using ScanFrontLib;
using System.Diagnostics;
using System.ComponentModel;

namespace MeapInstaller
{
    public partial class DeviceInstaller : Form
    {
        /// <summary>
        /// All checks run first and their messages are shown together; devices are contacted only
        /// when no message was collected. Because the handler is async void, the form is disabled
        /// while each device is processed so it cannot be clicked again mid-run.
        /// </summary>
        private async void btnStartinstallationSf_Click(object sender, EventArgs e)
        {
            string queryString = string.Empty;
            string cloudUrl = string.Empty;
            string connectionResult = null;

            ScanFrontAPI api = null;
            bool testMode = false;

            // cloudUrl starts as the raw textbox text and is replaced by the built login URL only
            // when CheckURLValid accepts it.
            cloudUrl = txtScanWebUrl.Text;
            List<string> listOfIpAddresesDevicesToBeInstalledTemp = new List<string>();

            List<string> errorMessages = new List<string>();
            // Keeps the text exactly as typed, so every exit path can put it back into the textbox
            // (early return, catch and the end of the method).
            tempTenantUrlName = txtScanWebUrl.Text;
            if (string.IsNullOrEmpty(txtScanWebUrl.Text) || string.IsNullOrEmpty(txtScanWebUrl.Text))
            {
                if (Scan2xOnline)
                    errorMessages.Add("The tenant name cannot be left empty, please insert a tenant name.");
                else
                {
                    if (tabWizardDeployment.SelectedTab == tabMFPSetupIPLicenseInstallationPart1.Tab && Scan2xOnline == false)
                        errorMessages.Add("The Scan2x Server URL cannot be left empty, please insert a Scan2x Server URL.");
                    else
                        errorMessages.Add("The Scan2x Client URL cannot be left empty, please insert a Scan2x Client URL.");
                }
            }

            if(Scan2xOnline == true)
            {
                if (!string.IsNullOrEmpty(txtScanWebUrl.Text) || !string.IsNullOrWhiteSpace(txtScanWebUrl.Text))
                {
                    MFPUrlAddress = string.Format(@"{1}://{0}.tenant-cloud.example/login.aspx", txtScanWebUrl.Text, cbSFHttpProtocol.SelectedItem.ToString().ToLower());
                }
            }
            else
            {
                if (!string.IsNullOrEmpty(txtScanWebUrl.Text) || !string.IsNullOrWhiteSpace(txtScanWebUrl.Text))
                {
                    // In server mode the textbox holds a full base URL, and the login page path is
                    // appended to it.
                    MFPUrlAddress = string.Format(txtScanWebUrl.Text + @"/login.aspx");
                }
            }

            // MFPUrlAddress is a form field, so when the textbox is empty it is not reassigned
            // above and is checked with whatever value it already held.
            if (!CheckURLValid(MFPUrlAddress, Scan2xOnline))
            {
                if (!string.IsNullOrEmpty(txtScanWebUrl.Text) || !string.IsNullOrWhiteSpace(txtScanWebUrl.Text))
                {
                    if (Scan2xOnline == false && tabWizardDeployment.SelectedTab == tabMFPSetupIPLicenseInstallationPart1.Tab)
                        errorMessages.Add("The Scan2x Server URL is not in a valid format, please insert a valid Scan2x Server URL.");
                    else if (Scan2xOnline)
                    {

                    }
                    else
                        errorMessages.Add("The Scan2x Client URL is not in a valid format, please insert a valid Scan2x Client URL.");
                }
            }
            else
            {
                cloudUrl = MFPUrlAddress;
            }

            // The IP table is the static grid data filled by the dialog opened in
            // btnAddScanFrontDevices_Click. A missing table or a cell that cannot be cast to
            // string lands in the catch, which leaves an empty list and so produces the "no
            // device" message below.
            DataTable dtIpMachinesData = IPAddressEntyGrid.dtIpAddress;
            try
            {
                listOfIpAddresesDevicesToBeInstalled = (from dr in dtIpMachinesData.Rows.OfType<DataRow>() select (string)dr["IP Address"]).ToList();
            }
            catch (Exception ex)
            {
                //No need to send error to user interface.
                listOfIpAddresesDevicesToBeInstalled = new List<string>();
            }

            if (listOfIpAddresesDevicesToBeInstalled.Count == 0)
            {
                errorMessages.Add("There are no device IP Addresses inserted, please insert the devices that require to be installed");
            }

            if (errorMessages.Count == 0)
            {
                // Only OK starts the installation; Cancel falls through to the restore steps at
                // the end.
                if (MessageBox.Show( @"Make sure that each ScanFront Device has 'Allow Remote Operation' enabled as 'ON. These settings can be changed from the administation settings from the device configuration / device detail setting in the ScanFront 400 device settings page", "Scan2x Deployment Tool - Information", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) == DialogResult.OK)
                {
                    //This will help detect if there is a skipped machine due to unavailability at the moment.
                    if (installedIPMachines.Count + skippedIPMachines.Count <= listOfIpAddresesDevicesToBeInstalled.Count)
                    {
                        #region retryMachineInstallationLogIPFilter
                        // The grid list is copied and rebuilt, keeping an IP only if it was
                        // skipped last time or never installed. For example, with grid A, B, C,
                        // where A was installed and B skipped earlier, the check 1+1 <= 3 passes
                        // and the list becomes B, C. If the two lists together outnumber the grid,
                        // this filter is bypassed and every grid IP is attempted.
                        foreach (string machineIP in listOfIpAddresesDevicesToBeInstalled)
                        {
                            listOfIpAddresesDevicesToBeInstalledTemp.Add(machineIP);
                        }
                        listOfIpAddresesDevicesToBeInstalled.Clear();

                        foreach (string machineIP in listOfIpAddresesDevicesToBeInstalledTemp)
                        {
                            if (skippedIPMachines.Contains(machineIP))
                            {
                                listOfIpAddresesDevicesToBeInstalled.Add(machineIP);
                            }
                            else if (!installedIPMachines.Contains(machineIP))
                            {
                                listOfIpAddresesDevicesToBeInstalled.Add(machineIP);
                            }
                        }
                        // Cleared so that this run records its own failures for the next retry.
                        skippedIPMachines.Clear();
                        #endregion
                    }

                    // Devices are handled strictly one after another; each await finishes before
                    // the next IP is contacted.
                    foreach (string sfIp in listOfIpAddresesDevicesToBeInstalled)
                    {
                        try
                        {
                            queryString = string.Empty;
                            this.Enabled = false;
                            // A fresh API object is created per device, so no connection state
                            // carries over between IPs.
                            api = new ScanFrontAPI(sfIp);
                            JObject settings;
                            if (!testMode)
                            {
                                txtScanFrontInstallationLogs.AppendText(string.Format("{0}" + "SCANFRONT - INFO - Connecting to scanfront - {1}" + Environment.NewLine,Environment.NewLine, sfIp));
                                connectionResult = await api.CreateConnectionResult();
                                // A result of "1", an empty string, or any text containing "error"
                                // counts as failure. A failure ends the whole run: the remaining
                                // IPs are not tried and this IP is not added to the skipped list.
                                if (connectionResult == "1" || connectionResult == "" || connectionResult.ToLower().Contains("error"))
                                {
                                    MessageBox.Show(string.Format("Connection could not be established with machine IP - {0}. Please make sure there is a network connection, if a connection is established restart the device and try again", sfIp), "ScanFront Installation", MessageBoxButtons.OK, MessageBoxIcon.Error);

                                    txtScanFrontInstallationLogs.AppendText(string.Format("SCANFRONT - ERROR - IP : {0} - Connection ID :{1} " + Environment.NewLine, sfIp, connectionResult));
                                    txtScanFrontInstallationLogs.AppendText(string.Format("-----------------------------------------------"));

                                    this.Enabled = true;
                                    txtScanWebUrl.Text = tempTenantUrlName;
                                    return;
                                }
                                // These settings supply the DNS fields checked below and the MAC
                                // address and device name used after applying.
                                settings = await api.GetBaseInfoResult();
                            }
                            else
                            {
                                settings = JObject.Parse(System.IO.File.ReadAllText(Path.Combine(Environment.CurrentDirectory, "data", "settings.json")));
                            }

                            txtScanFrontInstallationLogs.AppendText(string.Format("SCANFRONT - INFO - Connected and Loading settings of scanfront - {0}" + Environment.NewLine, sfIp));

                            bool isDhcpServerEnabled = false;
                            // A device with dnsserver 0 and no primary DNS gets "dnsserver=1"
                            // added to the query, switching it to automatic DNS.
                            if (settings["dnsserver"].Value<int>() == 0 && string.IsNullOrEmpty(settings["primarydns"].Value<string>()))
                            {
                                isDhcpServerEnabled = true;
                                txtScanFrontInstallationLogs.AppendText(string.Format("SCANFRONT - INFO - Enabeled Auto DNS retrieval" + Environment.NewLine));
                            }

                            string selectedTimeZoneSettingsFromGvAsString = cbTimeZoneListIndiSf.SelectedItem.ToString();
                            string timezoneName = string.Empty;
                            // Combo items have the form "timezone - differenceTime". Cutting 12
                            // characters removes " - " plus a 9-character offset, so "Zone -
                            // GMT+01:00" becomes "Zone".
                            if (!selectedTimeZoneSettingsFromGvAsString.Contains("No Timezone selected"))
                            {
                                timezoneName = cbTimeZoneListIndiSf.SelectedItem.ToString().Substring(0, cbTimeZoneListIndiSf.SelectedItem.ToString().Length - 12);
                            }

                            if (!string.IsNullOrEmpty(timezoneName))
                            {
                                // isTimeZoneInDayLightSaving returns only "0" or "1", so this
                                // branch runs for any selected zone.
                                string isSummer = isTimeZoneInDayLightSaving(timezoneName);
                                if (!string.IsNullOrEmpty(isSummer))
                                {
                                    // The stripped name is used as a system time zone id. An
                                    // unknown id throws, and the device is then recorded as
                                    // skipped by the catch.
                                    TimeZoneInfo correctTimeZone = TimeZoneInfo.FindSystemTimeZoneById(timezoneName);
                                    DateTime updatedDatetime = TimeZoneInfo.ConvertTime(DateTime.Now, correctTimeZone);
                                    // These fixed-position removals reshape the name sent to the
                                    // device. For a 30-character name, Remove(17, 9) keeps the
                                    // first 17 and the last 4 characters. For a "(Mexico)" name of
                                    // 30 characters, Remove(7, 9) leaves 21 characters, and then
                                    // the character at index 12 is also dropped.
                                    if (timezoneName.Contains("(Mexico)"))
                                    {
                                        timezoneName = timezoneName.Remove(timezoneName.Length - 23, 9);
                                        timezoneName = timezoneName.Remove(timezoneName.Length - 9, 1);
                                    }
                                    else
                                    {
                                        timezoneName = timezoneName.Remove(timezoneName.Length - 13, 9);
                                    }
                                    // The date and time are those of the chosen zone at this
                                    // moment. The trailing "&" lets the server settings below be
                                    // appended directly.
                                    queryString += string.Format("timezone={0}&summertime={1}&day={2}&month={3}&year={4}&hour={5}&minute={6}&", timezoneName, isSummer, updatedDatetime.Date.Day, updatedDatetime.Date.Month, updatedDatetime.Date.Year, updatedDatetime.TimeOfDay.Hours, updatedDatetime.TimeOfDay.Minutes);
                                    txtScanFrontInstallationLogs.AppendText(string.Format("SCANFRONT - INFO - Setting Date Time Settings - TimeZone Name : {0} - Summer Time : {1} - Date and Time : {2}" + Environment.NewLine, timezoneName, isSummer, updatedDatetime.ToString()));
                                }
                            }

                            // These values are sent as externalserver=1 and noreboot=0.
                            int webInstallMode = 1;
                            int installReboot = 0;
                            if (isDhcpServerEnabled)
                            {
                                // The two branches differ only in the leading dnsserver=1 used for
                                // automatic DNS.
                                queryString += string.Format("dnsserver=1&externalserver={0}&serverurl={1}&noreboot={2}", webInstallMode, cloudUrl, installReboot);
                                txtScanFrontInstallationLogs.AppendText(string.Format("SCANFRONT - INFO - Setting Web Mode values - WebMode : {0} - Client URL : {1} - Reboot Value - {2}" + Environment.NewLine, webInstallMode.ToString(), cloudUrl, installReboot.ToString()));
                            }
                            else
                            {
                                queryString += string.Format("externalserver={0}&serverurl={1}&noreboot={2}", webInstallMode, cloudUrl, installReboot);
                                txtScanFrontInstallationLogs.AppendText(string.Format("SCANFRONT - INFO - Setting Web Mode values - WebMode : {0} - Client URL : {1} - Reboot Value - {2}" + Environment.NewLine, webInstallMode.ToString(), cloudUrl, installReboot.ToString()));
                            }

                            if (!testMode)
                            {
                                txtScanFrontInstallationLogs.AppendText(string.Format("SCANFRONT - INFO - Apply Settings to ScanFront") + Environment.NewLine);
                                JObject set = await api.ExecuteSetBaseInfo(queryString);
                                // The device answers result 0 on success; a refusal comes back
                                // as a message without a result, which throws and skips the device.
                                if (set["result"].Value<string>() == "0")
                                    txtScanFrontInstallationLogs.AppendText(string.Format("SCANFRONT - INFO - Settings applied successfully!") + Environment.NewLine);
                                // The connection is closed only after the set call returns. An
                                // exception before this point skips straight to the catch, which
                                // also disconnects.
                                await api.DisconnectConnectionResult();
                                machineType scanFrontMachineType = machineType.scanFrontGen;
                                Machine machineConnected = new Machine(scanFrontMachineType, settings["macaddress"].Value<string>(), settings["devicename"].Value<string>(), "", AuthenticationMFPType.None,string.Empty,false);
                                txtScanFrontInstallationLogs.AppendText(string.Format("SCANFRONT - INFO - Disconnected and restarted.") + Environment.NewLine);
                                // An IP counts as installed only after the apply step. In test
                                // mode nothing is added, so the same IPs stay eligible.
                                installedIPMachines.Add(sfIp);
                            }
                            txtScanFrontInstallationLogs.AppendText(string.Format("-----------------------------------------------"));
                        }
                        catch (Exception ex)
                        {
                            // Any failure while handling this device records its IP as skipped for
                            // the next retry filter, closes the connection and lets the loop
                            // continue with the next IP.
                            skippedIPMachines.Add(sfIp);

                            await api.DisconnectConnectionResult();
                            txtScanWebUrl.Text = tempTenantUrlName;
                            this.Enabled = true;
                        }
                    }
                }
            }
            else
            {
                // All collected messages are joined into one dialog, each as a bulleted paragraph.
                string errorMessage = "";
                errorMessage += "Kindly review the below issues." + Environment.NewLine + Environment.NewLine;
                foreach (var error in errorMessages)
                {
                    errorMessage += " - " + error + Environment.NewLine + Environment.NewLine;
                }
                MessageBox.Show(errorMessage, "Scan2x Deployment Tool - Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            // Reached after a finished loop, a cancelled prompt or a validation failure.
            txtScanWebUrl.Text = tempTenantUrlName;
            this.Enabled = true;
            
        }

        /// <summary>
        /// Used to Load Scanfront timezone list
        /// </summary>
        private void TabScanFrontTabPages_Selected(object sender, TabControlEventArgs e)
        {
            // Selecting any tab page refills both combos, which resets each of them to "No
            // Timezone selected".
            populateTimeZoneList(string.Empty, cbTimeZoneListIndiSf);
            populateTimeZoneList(string.Empty, cbTimeZoneMFP);
        }

        /// <summary>
        /// Reads the data file from the current directory on every call. With an empty filter,
        /// every entry in "countries" is listed. Otherwise an entry is listed only when its
        /// differenceTime occurs inside timezoneAssigned; for example, the filter "GMT+01:00" keeps
        /// just the +01:00 entries. Items are written as "timezone - differenceTime", the format
        /// the install handler later trims.
        /// </summary>
        public void populateTimeZoneList(string timezoneAssigned, ComboBox currentComboBoxSelected)
        {
            currentComboBoxSelected.Items.Clear();
            currentComboBoxSelected.Items.Add("No Timezone selected");
            JObject scanfrontTimeZones = JObject.Parse(File.ReadAllText(Path.Combine(Environment.CurrentDirectory, "Data", "scanfrontTimeZones.json")));
            foreach (var timezone in scanfrontTimeZones["countries"])
            {
                var timezoneObject = (JObject)timezone;
                if (timezoneAssigned == string.Empty)
                {
                    currentComboBoxSelected.Items.Add(string.Format("{0} - {1}", timezoneObject.GetValue("timezone"), timezoneObject.GetValue("differenceTime")));
                }
                else
                {
                    if (!string.IsNullOrEmpty(timezoneAssigned) && timezoneAssigned.Contains(timezoneObject.GetValue("differenceTime").ToString()))
                    {
                        currentComboBoxSelected.Items.Add(string.Format("{0} - {1}", timezoneObject.GetValue("timezone"), timezoneObject.GetValue("differenceTime")));
                    }
                }
            }
            // Starting on the placeholder means no timezone query is sent until the user picks a
            // zone.
            currentComboBoxSelected.SelectedItem = "No Timezone selected";
        }

        /// <summary>
        /// Scans the same data file and uses the first entry whose "timezone" text occurs inside
        /// the given name. Its summertime value is checked for "no" before "yes",
        /// case-insensitively. For example, "Yes" gives "1", while "No" or a missing value gives
        /// "0", and so does no match at all.
        /// </summary>
        public string isTimeZoneInDayLightSaving(string timezoneName)
        {
            if (string.IsNullOrEmpty(timezoneName))
                return "0";

            JObject scanfrontTimeZones = JObject.Parse(File.ReadAllText(Path.Combine(Environment.CurrentDirectory, "Data", "scanfrontTimeZones.json")));
            var summerTimeSetting = string.Empty;
            foreach (var timezone in scanfrontTimeZones["countries"])
            {
                var timezoneObject = (JObject)timezone;
                if (timezoneName.Contains(timezoneObject.GetValue("timezone").Value<string>()))
                {
                    summerTimeSetting = timezoneObject.GetValue("summertime").Value<string>();
                    break;
                }
            }
            if (string.IsNullOrEmpty(summerTimeSetting))
                return "0";

            if (summerTimeSetting.ToLower().Contains("no"))
                return "0";

            if (summerTimeSetting.ToLower().Contains("yes"))
                return "1";

            return "0";
        }

        private void TabScanFrontTabPages_Enter(object sender, EventArgs e)
        {

        }

        //Logic enables or disables the autodetection of the timezone feature for ScanFront
        private void BtnDetectTimeZone_Click(object sender, EventArgs e)
        {
            // The hint label is hidden first and shown again only if detection ends up switched
            // on.
            lblSfDectectTimeZoneMessage.Visible = false;
            // Each click flips detection, so the button alternates between filtering by local
            // offset and showing the full list.
            if (!timeZoneDetectionEnabled)
            {
                timeZoneDetectionEnabled = true;
            }
            else
            {
                timeZoneDetectionEnabled = false;
            }

            JObject settings = JObject.Parse(File.ReadAllText(Path.Combine(Environment.CurrentDirectory, "data", "settings.json")));

            TimeZoneInfo localZone = TimeZoneInfo.Local;

            if (timeZoneDetectionEnabled)
            {
                lblSfDectectTimeZoneMessage.Visible = true;
                // The local zone's standard offset, e.g. "GMT+01:00", is matched against
                // differenceTime. Only Windows writes the display name as "(UTC+01:00) Amsterdam",
                // so the offset is not cut out of it.
                populateTimeZoneList(LocalGmtOffset(localZone), cbTimeZoneListIndiSf);
                BtnDetectTimeZone.Text = "Reset timezone";
            }
            else
            {
                populateTimeZoneList(string.Empty, cbTimeZoneListIndiSf);
                BtnDetectTimeZone.Text = "Detect timezone";
                lblSfDectectTimeZoneMessage.Visible = false;
            }
        }

        /// <summary>
        /// The zone's standard offset written as the timezone data file's differenceTime,
        /// e.g. "GMT+01:00" or "GMT-05:00".
        /// </summary>
        private static string LocalGmtOffset(TimeZoneInfo zone)
        {
            // The "hh" format writes no sign, so the sign is prefixed separately. BaseUtcOffset
            // ignores daylight saving, so a -05:00 zone gives "GMT-05:00" even in summer.
            return "GMT" + (zone.BaseUtcOffset < TimeSpan.Zero ? "-" : "+") + zone.BaseUtcOffset.ToString(@"hh\:mm");
        }

        private void LinkDownloadCSVSampleSfBatch_Click(object sender, EventArgs e)
        {
            // The sample CSV path is handed to Process.Start.
            Process.Start(Path.Combine(Environment.CurrentDirectory, "data", "scanFrontIPList.csv"));
        }

        private void txtInvidualMFPIp_TextChanged(object sender, EventArgs e)
        {

        }

        //Logic enables or disables the autodetection of the timezone feature for Gen3 MFPs
        private void BtnDetectTimeZoneMFP_Click(object sender, EventArgs e)
        {
            // Same toggle as the ScanFront button, but it drives the MFP combo and label.
            if (!timeZoneDetectionEnabledMFP)
            {
                timeZoneDetectionEnabledMFP = true;
            }
            else
            {
                timeZoneDetectionEnabledMFP = false;
            }

            JObject settings = JObject.Parse(File.ReadAllText(Path.Combine(Environment.CurrentDirectory, "data", "settings.json")));
            TimeZoneInfo localZone = TimeZoneInfo.Local;

            if (timeZoneDetectionEnabledMFP)
            {
                lblMFPTimezoneMessage.Visible = true;
                populateTimeZoneList(LocalGmtOffset(localZone), cbTimeZoneMFP);
                btnDetectTimeZoneMFP.Text = "Reset timezone";
            }
            else
            {
                lblMFPTimezoneMessage.Visible = false;
                populateTimeZoneList(string.Empty, cbTimeZoneMFP);
                btnDetectTimeZoneMFP.Text = "Detect timezone";
            }
        }

        //Used to copy the logs to clipboard, and saves of a text file and Rich text format if user intended.
        private void btnCopyLogText_Click(object sender, EventArgs e)
        {
            // Nothing happens when the log is empty. Otherwise the text is always copied to the
            // clipboard, and saving is optional. AppendAllText adds to an existing file rather
            // than replacing it, and choosing .rtf still writes the plain text.
            if (!string.IsNullOrEmpty(txtLoggingMFP.Text))
            {
                Clipboard.SetText(txtLoggingMFP.Text);
                SaveFileDialogInstallerLogs.Filter = "Text Files|*.txt|RichTextFormate|*.rtf|All Files|*.*";
                if (SaveFileDialogInstallerLogs.ShowDialog() == DialogResult.OK)
                {
                    File.AppendAllText(SaveFileDialogInstallerLogs.FileName, txtLoggingMFP.Text);
                }
            }
        }

        //Used to copy the logs to clipboard, and saves of a text file and Rich text format if user intended.
        private void btnCopyLogScanFront_Click(object sender, EventArgs e)
        {
            // Same behaviour as the MFP log button, applied to the ScanFront log.
            if (!string.IsNullOrEmpty(txtScanFrontInstallationLogs.Text))
            {
                Clipboard.SetText(txtScanFrontInstallationLogs.Text);
                SaveFileDialogInstallerLogs.Filter = "Text Files|*.txt|RichTextFormate|*.rtf|All Files|*.*";
                if (SaveFileDialogInstallerLogs.ShowDialog() == DialogResult.OK)
                {
                    File.AppendAllText(SaveFileDialogInstallerLogs.FileName, txtScanFrontInstallationLogs.Text);
                }
            }
        }

        //When individual ip addresses and configuration page has been loaded, the click event below will go to the page where the configuration settings should be entered and progrss with the install.
        private void btnInstllScanFrontDevices_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabSfIndiviualSetup.Tab;
        }

        private void btnInstallGen3Devices_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabConnectedToInternetMFP.Tab;
        }

        private void btnCompletedClose_Click(object sender, EventArgs e)
        {
            string tempDirectory = Path.Combine(Environment.CurrentDirectory, "temp");
            // The temp folder under the current directory is deleted recursively, with its
            // contents, before the form closes.
            if (System.IO.Directory.Exists(tempDirectory))
                System.IO.Directory.Delete(tempDirectory, true);
            Close();
        }

        private void btnMFPLicenseNext_Click(object sender, EventArgs e)
        {
        }

        private void btnSfDeviceChoice_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabDeviceChoice.Tab;
        }

        private void btnFinishSetup_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabCloseSetup.Tab;
        }

        private void btnMFPCloseSetup_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabCloseSetup.Tab;
        }

        private void btnMFPLicensingBack_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Going back to the environment choice resets the form to server mode.
        /// btnCloudInstallaton_Click is the only handler in this file that turns online mode back
        /// on.
        /// </summary>
        private void btnBackDeviceChoice_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabEnviornmentInstallation.Tab;
            Scan2xOnline = false;
            cbSFHttpProtocol.Enabled = false;
        }

        private void btnConnectedInternetBack_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabDeviceChoice.Tab;
        }

        /// <summary>
        /// canonCDSEnabled disables the license-zip inputs and later tells
        /// btnBackLicenseRegisterText_Click which tab to return to.
        /// </summary>
        private void btnConnectedToInternetYes_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabMFPSetupIPLicenseInstallationPart1.Tab;
            canonCDSEnabled = true;
            txtLicenseZipFolderDir.Enabled = false;
            btnUploadLicenseZip.Enabled = false;
            btnMFPInstallationRegister.Text = "Back - Internet Connection";
        }

        private void btnConnectedToInternetNo_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabMFPLicenseInputType.Tab;
            canonCDSEnabled = false;
            txtLicenseZipFolderDir.Enabled = true;
            btnUploadLicenseZip.Enabled = true;
        }

        private void btnBackMFPLicenseInput_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabConnectedToInternetMFP.Tab;
        }

        /// <summary>
        /// The back target depends on canonCDSEnabled, so the flag is read before it is reset to
        /// false here.
        /// </summary>
        private void btnBackLicenseRegisterText_Click(object sender, EventArgs e)
        {
            if (canonCDSEnabled)
            {
                tabWizardDeployment.SelectedTab = tabConnectedToInternetMFP.Tab;
            }
            else
            {
                tabWizardDeployment.SelectedTab = tabMFPLicenseInputType.Tab;
            }
            lblMFPTimezoneMessage.Visible = false;
            canonCDSEnabled = false;
            txtLicenseZipFolderDir.Enabled = true;
            btnUploadLicenseZip.Enabled = true;
            btnMFPInstallationRegister.Text = "Back - license Input Choice";
        }

        private void btnTextInputMFPLicense_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabMFPLicenseInputText.Tab;
        }

        private void btnCSVUploadMFPLicense_Click(object sender, EventArgs e)
        {
        }

        private void btnMFPLicenseTypeCSVUpload_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabMFPLicenseInputType.Tab;
        }

        private void btnBackMFPMachineSetup_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabMFPSetupIPLicenseInstallationPart1.Tab;
            // Restores the text stored by btnNextMFPAuthenticationManagement_Click.
            txtScanWebClientAddress.Text = tempTenantUrlName;
        }

        private void btnMFPFinishSetup_Click(object sender, System.EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabCloseSetup.Tab;
        }

        private void BtnNextSkipLicense_Click(object sender, EventArgs e)
        {
            tabWizardDeployment.SelectedTab = tabMFPSetupIPLicenseInstallationPart1.Tab;
        }

        /// <summary>
        /// Runs the same empty, URL and IP checks as the ScanFront installer, but the textbox value
        /// is used unchanged as MFPUrlAddress in both modes. When the checks pass, it only moves on
        /// to the authentication tab and installs nothing.
        /// </summary>
        private void btnNextMFPAuthenticationManagement_Click(object sender, EventArgs e)
        {
            List<string> errorMessages = new List<string>();
            if (string.IsNullOrEmpty(txtScanWebClientAddress.Text) || string.IsNullOrEmpty(txtScanWebClientAddress.Text))
            {
                if (Scan2xOnline)
                    errorMessages.Add("The tenant name cannot be left empty, please insert a tenant name.");
                else
                {
                    if (Scan2xOnline == false && tabWizardDeployment.SelectedTab == tabMFPSetupIPLicenseInstallationPart1.Tab)
                        errorMessages.Add("The Scan2x Server URL cannot be left empty, please insert a Scan2x Server URL.");
                }
            }

            tempTenantUrlName = txtScanWebClientAddress.Text;
            if (Scan2xOnline == true)
            {
                if (!string.IsNullOrEmpty(txtScanWebClientAddress.Text) || !string.IsNullOrEmpty(txtScanWebClientAddress.Text))
                {
                    MFPUrlAddress = txtScanWebClientAddress.Text;
                }
            }
            else
            {
                if (!string.IsNullOrEmpty(txtScanWebClientAddress.Text) || !string.IsNullOrEmpty(txtScanWebClientAddress.Text))
                {
                    MFPUrlAddress = txtScanWebClientAddress.Text;
                }
            }

            if (!CheckURLValid(MFPUrlAddress, Scan2xOnline))
            {
                if (!string.IsNullOrEmpty(txtScanWebClientAddress.Text) || !string.IsNullOrEmpty(txtScanWebClientAddress.Text))
                {
                    if (tabWizardDeployment.SelectedTab == tabMFPSetupIPLicenseInstallationPart1.Tab && Scan2xOnline == false)
                        errorMessages.Add("The Scan2x Server URL is not in a valid format, please insert a valid Scan2x Server URL.");
                    else if (Scan2xOnline == false)
                        errorMessages.Add("The Scan2x Client URL is not in a valid format, please insert a valid Scan2x Client URL.");
                    else if (Scan2xOnline == true)
                    {

                    }
                }
            }
            else
            {
                txtScanWebClientAddress.Text = MFPUrlAddress;
            }
            // Reads the same static IP grid as the ScanFront installer, and a failed read becomes
            // an empty list in the same way.
            DataTable dtIpMachinesData = IPAddressEntyGrid.dtIpAddress;
            try
            {
                listOfIpAddresesDevicesToBeInstalled = (from dr in dtIpMachinesData.Rows.OfType<DataRow>() select (string)dr["IP Address"]).ToList();
            }
            catch (Exception ex)
            {
                //No need to send error to user interface.
                listOfIpAddresesDevicesToBeInstalled = new List<string>();
            }

            if (listOfIpAddresesDevicesToBeInstalled.Count == 0)
            {
                errorMessages.Add("There are no device IP Addresses inserted, please insert the devices that require to be installed");
            }

            if (errorMessages.Count == 0)
            {
                // The timezone hint is shown on success so the next page starts with it visible.
                lblMFPTimezoneMessage.Visible = true;
                tabWizardDeployment.SelectedTab = tabMFPInstallationAuthenticationManagement.Tab;
            }
            else
            {
                txtScanWebClientAddress.Text = tempTenantUrlName;
                string errorMessage = "";
                errorMessage += "Kindly review the below issues." + Environment.NewLine + Environment.NewLine;
                foreach (var error in errorMessages)
                {
                    errorMessage += " - " + error + Environment.NewLine + Environment.NewLine;
                }
                MessageBox.Show(errorMessage, "Scan2x Deployment Tool - Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// MFPInstallationProcess runs on the worker thread, and its return value becomes the
        /// completion result. Cancellation is checked only after it returns, so a cancel request
        /// does not interrupt the process itself.
        /// </summary>
        private void bwMFPInstallationLogic_DoWork(object sender, DoWorkEventArgs e)
        {
            BackgroundWorker worker = sender as BackgroundWorker;
            e.Result = MFPInstallationProcess(worker, 0);
            if (worker.CancellationPending)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Runs on the UI thread whatever the outcome. The completed handler never reads e.Result,
        /// which throws when the work was cancelled or failed. It stops the marquee and re-enables
        /// panel12 and the navigation buttons that the installation disabled.
        /// </summary>
        private void bwMFPInstallationLogic_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            if (e.Cancelled)
            {
                txtLoggingMFP.AppendText("Installation progress has been cancelled");
            }
            else if (e.Error != null)
            {
                txtLoggingMFP.AppendText("MFP Installation failed - Thread has been aborted.");
            }
            pbMFPInstallationLogic.Style = ProgressBarStyle.Continuous;
            pbMFPInstallationLogic.MarqueeAnimationSpeed = 0;

            foreach (object control in panel12.Controls)
            {
                ((Control)control).Enabled = true;
            }
            btnMFPInstallation.Enabled = true;
            btnCopyLogText.Enabled = true;
            btnBackMFPMachineSetup.Enabled = true;
            btnMFPFinishSetup.Enabled = true;
        }

        private void bwUploadLicenseCSVlogic_DoWork(object sender, DoWorkEventArgs e)
        {
            BackgroundWorker worker = sender as BackgroundWorker;
            if (worker.CancellationPending)
            {
                e.Cancel = true;
            }
        }

        private void btnBackSfChoice_Click(object sender, EventArgs e)
        {
            lblSfDectectTimeZoneMessage.Visible = false;
            tabWizardDeployment.SelectedTab = tabDeviceChoice.Tab;
        }

        private void btnSfIndividualInstallation_Click(object sender, EventArgs e)
        {
            lblSfDectectTimeZoneMessage.Visible = false;
            tabWizardDeployment.SelectedTab = tabSfIndiviualSetup.Tab;
        }

        //When user has inserted the ip addresses this event will execute, and transition them to the device configuration form to insert the settings of what the devices will be installed with.
        private void btnAddScanFrontDevices_Click(object sender, EventArgs e)
        {
            // The dialog receives SFIPAddressesToBeInserted and opens modally at this form's
            // position. What it leaves in the static grid table is what both install paths read.
            IPAddressEntyGrid ipEntryForm = new IPAddressEntyGrid(SFIPAddressesToBeInserted);

            ipEntryForm.Location = this.Location;
            ipEntryForm.ShowDialog();
        }
        private void btnCloudInstallaton_Click(object sender, EventArgs e)
        {
            // Online mode enables the protocol combo, because the install handler builds the
            // tenant URL from its selection.
            tabWizardDeployment.SelectedTab = tabDeviceChoice.Tab;
            Scan2xOnline = true;
            cbSFHttpProtocol.Enabled = true;
        }

    }
}
