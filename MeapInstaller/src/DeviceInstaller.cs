/*
 * Runs the wizard form that installs software on MFP and ScanFront devices. The constructor
 * prepares controls, creates two working folders and gives the IP tables their single column; Load
 * then fills the time-zone lists. The CSV license handler checks prerequisites with verifyFiles,
 * passes a temp copy of the chosen CSV to MultiFunctionDeviceAPI.ProcessLicense, and saves the
 * resulting zip where the user picks. The install button locks the page and hands the work to
 * bwMFPInstallationLogic.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Windows.Forms;
using OpenQA.Selenium;
using OpenQA.Selenium.Interactions;
using OpenQA.Selenium.Firefox;
using System.IO.Compression;
using ScanFrontLib;
using System.Net.Sockets;
using OpenQA.Selenium.Chrome;
using System.Linq;
using Microsoft.Win32;
using Newtonsoft.Json;
using System.Security.Cryptography;

namespace MeapInstaller
{
    public partial class DeviceInstaller : Form
    {
        public List<string> installedIPMachines;
        public List<string> skippedIPMachines;
        public bool canonCDSEnabled;
        public bool Scan2xOnline;
        /// <summary>
        /// Read when an install starts; the null check there allows for the case where this
        /// checkbox was never created.
        /// </summary>
        private CheckBox chkMFPUpdateServerUrlOnly;
        private bool updateMFPServerUrlOnly;
        private bool timeZoneDetectionEnabled;
        private bool timeZoneDetectionEnabledMFP;
        // needed for MFP installation and SF installation portion
        public List<Machine> listOfInstalledMachines = new List<Machine>(); // this is a list of machines that are installed
        public List<string> listOfIpAddresesDevicesToBeInstalled = new List<string>(); // holds a record of ip addresses that will need to be validated and installed.

        /// <summary>
        /// Fills both time-zone combo boxes with the same empty-string argument and makes automatic
        /// authentication detection the default.
        /// </summary>
        private void DeviceInstaller_Load(object sender, EventArgs e)
        {

            populateTimeZoneList(string.Empty, cbTimeZoneListIndiSf);
            populateTimeZoneList(string.Empty, cbTimeZoneMFP);

            rdAutoDetectAuth.Checked = true;
        }

        /// <summary>
        /// Runs on the UI thread. verifyFiles(true, false) returns a list of problems, and an empty
        /// list means the work can go ahead. Otherwise every problem is shown in one error box and
        /// no file dialog opens.
        /// </summary>
        private void ProcessLicenseFromCSV()
        {
            List<string> responses = verifyFiles(true, false);

            if (responses.Count == 0)
            {
                OpenFileDialog OFGet_CSV = new OpenFileDialog();
                OFGet_CSV.InitialDirectory = "C:\\";
                OFGet_CSV.Filter = "CSV Files (*.csv)|*.csv";
                OFGet_CSV.CheckFileExists = true;
                OFGet_CSV.CheckPathExists = true;
                OFGet_CSV.Multiselect = false;

                DialogResult result = OFGet_CSV.ShowDialog();
                if (result == System.Windows.Forms.DialogResult.OK)
                {
                    try
                    {
                        // The chosen CSV is first copied by CopyLicenseCsvToSafeTempPath;
                        // ProcessLicense then receives that copy's path and returns the path of a
                        // generated zip.
                        string tempLicenseZipDir = ScanFrontLib.MultiFunctionDeviceAPI.ProcessLicense(CopyLicenseCsvToSafeTempPath(OFGet_CSV.FileName));

                        // ProcessLicense reports failure through its string result. An empty
                        // result, one containing "Error", or a path with no file behind it all
                        // stop here, and the returned text is shown to the user.
                        if (string.IsNullOrWhiteSpace(tempLicenseZipDir) || tempLicenseZipDir.Contains("Error") || !File.Exists(tempLicenseZipDir))
                        {
                            MessageBox.Show("License generation failed. " + tempLicenseZipDir, "License Information", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            return;
                        }

                        SaveFileDialog s = new SaveFileDialog();
                        s.Filter = "Zip Files|*.zip;*.rar";
                        s.Title = "Save the license file and JAR file";
                        s.ShowDialog();

                        if (result == DialogResult.OK)
                        {
                            // An empty FileName means no save path was chosen; then nothing is
                            // copied or moved on, and the check below reports that the zip was not
                            // saved.
                            if (s.FileName != "" && tempLicenseZipDir != null)
                            {
                                txtLicenseZipFolderDir.Text = s.FileName; // Path to save the file
                                txtLicenseZipFolderDir.ReadOnly = true;
                                this.Enabled = true;

                                // Overwrite is true, so an existing file at the chosen path is
                                // replaced without asking.
                                File.Copy(tempLicenseZipDir, s.FileName, true);

                                this.tabWizardDeployment.SelectedTab = this.tabMFPSetupIPLicenseInstallationPart1.Tab;
                            }
                        }
                        else if (result == DialogResult.Cancel)
                            this.Enabled = true;

                        if (s.FileName == "")
                            MessageBox.Show("Zip file is not saved", "Zip File Is Not Saved", MessageBoxButtons.OK, MessageBoxIcon.Error);

                        if (tempLicenseZipDir == null)
                            MessageBox.Show("License File was not saved locally", "License File Is Not Saved", MessageBoxButtons.OK, MessageBoxIcon.Error);

                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show("Error " + ex.Message, "License Information", MessageBoxButtons.OK, MessageBoxIcon.Error);

                    }
                }
                else if (result == DialogResult.Cancel)
                {
                    this.Enabled = true;
                    return;
                }
            }
            else if (responses.Count > 0)
            {
                string message = string.Empty;
                // Joins the problems into one message, with each response on its own line.
                foreach (string res in responses)
                {
                    message += string.Format(res + "\n", Array.Empty<object>());
                }

                System.Windows.Forms.MessageBox.Show(message, "License Information", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Locks the three license-choice buttons while the synchronous CSV flow and its dialogs
        /// run, then unlocks them once it returns.
        /// </summary>
        private void btnUploadCSVLicense_Click(object sender, EventArgs e)
        {
            btnCSVUploadMFPLicense.Enabled = false;
            btnTextInputMFPLicense.Enabled = false;
            btnBackMFPLicenseInput.Enabled = false;
            ProcessLicenseFromCSV();
            btnCSVUploadMFPLicense.Enabled = true;
            btnTextInputMFPLicense.Enabled = true;
            btnBackMFPLicenseInput.Enabled = true;

        }

        /// <summary>
        /// Disables the whole form while the picker is open and enables it again on either OK or
        /// Cancel. On OK, the chosen path goes into the read-only license box.
        /// </summary>
        private void btnUploadLicenseZip_Click(object sender, EventArgs e)
        {
            OpenFileDialog zipFile = new OpenFileDialog(); // Opens the User's PC file explorer
            zipFile.InitialDirectory = "C:\\";
            zipFile.Filter = "Zip Folder License (*.zip)|*.zip";
            zipFile.CheckFileExists = true;
            zipFile.CheckPathExists = true;
            zipFile.Multiselect = false;
            this.Enabled = false;

            DialogResult result = zipFile.ShowDialog();

            if (result == DialogResult.OK) // if the user has opened a file, this will grab it and add it to the textbox
            {
                txtLicenseZipFolderDir.Text = zipFile.FileName;
                txtLicenseZipFolderDir.ReadOnly = true;
                this.Enabled = true;
            }
            else if (result == DialogResult.Cancel) // if the user cancel.
                this.Enabled = true;
        }

        private void btnUploadIpAddress_Click(object sender, EventArgs e)
        {
            // The entry dialog receives MFPIPAddressesToBeInserted, the table that the constructor
            // gives its one "IP Address" column, and opens modally at the installer's position.
            IPAddressEntyGrid IPAddressEntryScreen = new IPAddressEntyGrid(MFPIPAddressesToBeInserted);
            IPAddressEntryScreen.Location = Location;
            IPAddressEntryScreen.ShowDialog();
        }

        public DataTable MFPIPAddressesToBeInserted = new DataTable();
        public DataTable SFIPAddressesToBeInserted = new DataTable();
        public string MFPUrlAddress = "";
        public string tempTenantUrlName = "";
        public string sameCredentials = "";
        public string username = "";
        public string password = "";
        public string subfolderLocation = "";
        public string subfolderName = "";
        /// <summary>
        /// Order matters here: InitializeComponent must run first, because the lines after it use
        /// controls it creates.
        /// </summary>
        public DeviceInstaller()
        {
            InitializeComponent();
            SetAppVersionInTitle();
            AddMFPUpdateServerUrlOnlyCheckbox();
            this.installedIPMachines = new List<string>();
            this.skippedIPMachines = new List<string>();

            this.FormBorderStyle = FormBorderStyle.Fixed3D;

            this.MinimizeBox = true;
            this.MaximizeBox = false;

            txtScanWebUrl.Text = "";

            MFPIPAddressesToBeInserted.Columns.Add("IP Address");
            SFIPAddressesToBeInserted.Columns.Add("IP Address");

            lblSfDectectTimeZoneMessage.Visible = false;
            lblMFPTimezoneMessage.Visible = false;

            cbSFHttpProtocol.SelectedIndex = 1;
            cbSFHttpProtocol.DropDownStyle = ComboBoxStyle.DropDownList;
            cbScanFrontIPAddresses.DropDownStyle = ComboBoxStyle.DropDownList;

            // Both folders are placed under Environment.CurrentDirectory, the process's working
            // directory, which need not be the executable's folder. Each is created only if it is
            // missing.
            if (!Directory.Exists(Path.Combine(Environment.CurrentDirectory, "temp", "MEAP")))
            {
                Directory.CreateDirectory(Path.Combine(Environment.CurrentDirectory, "temp", "MEAP"));
            }

            if (!Directory.Exists(Path.Combine(Environment.CurrentDirectory, "Downloads")))
            {
                Directory.CreateDirectory(Path.Combine(Environment.CurrentDirectory, "Downloads"));
            }
        }

        /// <summary>
        /// Records the server-URL-only choice before the background work starts. It then switches
        /// the progress bar to marquee, locks panel12 and the navigation buttons, and enables
        /// Finish.
        /// </summary>
        private void btnMFPInstallation_Click(object sender, EventArgs e)
        {
            updateMFPServerUrlOnly = this.chkMFPUpdateServerUrlOnly != null && this.chkMFPUpdateServerUrlOnly.Checked;
            pbMFPInstallationLogic.Style = ProgressBarStyle.Marquee;
            pbMFPInstallationLogic.MarqueeAnimationSpeed = 50;
            foreach (Control c in panel12.Controls)
            {
                c.Enabled = false;
            }
            btnMFPInstallation.Enabled = false;
            btnCopyLogText.Enabled = false;
            btnBackMFPMachineSetup.Enabled = false;

            btnMFPFinishSetup.Enabled = true;

            // The worker starts only once the notice is acknowledged with OK.
            if (MessageBox.Show("For each device that has been added for an installation, a prompt will be shown for credentials to be inserted based on the authentication of each device. " + Environment.NewLine + Environment.NewLine + "Please note that an internet browser will be prompting open and close during the installation." + Environment.NewLine + Environment.NewLine + "Please do not interfer with the browser as this could cause for the installation to fail.", "Scan2x Deployment Tool - Information", MessageBoxButtons.OK, MessageBoxIcon.Information) == DialogResult.OK)
            {
                bwMFPInstallationLogic.RunWorkerAsync();
            }
        }
    }
}
