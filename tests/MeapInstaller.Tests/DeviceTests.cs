using System;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using ScanFrontLib.Tests;
using Xunit;
using static MeapInstaller.Tests.Ui;

namespace MeapInstaller.Tests
{
    // The installs, from the wizard, against the device stand-in: MFPs 127.0.0.6 (no
    // authentication, Scan2x installed), .7 (user/admin), .8 (department ID, Scan2x installed),
    // .9 (universal login), user admin/admin; ScanFronts 127.0.0.11, .13, .14 on port 8081; the
    // licence portal, which refuses every request.
    [Collection("Devices")]
    public class DeviceTests
    {
        /// <summary>
        /// Typed as the server URL of every run and expected back in the device state; ScanFronts
        /// store it with /login.aspx appended.
        /// </summary>
        const string Server = "http://127.0.0.1:9009";

        // A CSV of serials goes to the portal, whose refusal is shown.
        [Fact]
        public void LicenceFromCsv_ThePortalsRefusalIsShown()
        {
            DeviceInstaller wizard = OpenWizard();
            // Local install, Gen3 devices, no internet: the route that leads to the licence input
            // pages.
            Click(wizard, "btnLocalInstallation", "btnInstallGen3Devices", "btnConnectedToInternetNo");
            var dialogs = new Dialogs();
            // Queued before the click, so the file dialog that the upload opens is answered with
            // it; each line holds a serial and a model, split by a semicolon.
            dialogs.Files.Enqueue(TempFile("serials.csv", "XYZ00006;iR-ADV C5535\nXYZ00007;iR-ADV C5535\n"));
            dialogs.Run(() => Click(wizard, "btnCSVUploadMFPLicense"));
            Assert.Equal("License generation failed. Error : An issue was encountered with the CSV provided or during the downloading process", dialogs.Messages.Single());
            Assert.True(On(wizard, "tabMFPLicenseInputType"));
            wizard.Close();
        }

        // Typed serials go to the portal, whose refusal is shown; no serial and a missing
        // Scan2x jar are refused before that.
        [Fact]
        public void LicenceFromTypedSerials_ThePortalsRefusalIsShown()
        {
            DeviceInstaller wizard = OpenWizard();
            Click(wizard, "btnLocalInstallation", "btnInstallGen3Devices", "btnConnectedToInternetNo", "btnTextInputMFPLicense");
            var dialogs = new Dialogs();
            // Nothing is typed yet, so this first click gives the first expected message.
            dialogs.Run(() => Click(wizard, "btnRegisterLicenseUserInput"));
            // A folder whose Data holds no Scan2x jar.
            Environment.CurrentDirectory = Path.GetDirectoryName(Path.GetDirectoryName(TempFile(Path.Combine("Data", "none"))));
            // Run from the folder of .../meap-tests-<guid>/Data/none, whose Data folder is empty
            // because TempFile wrote no file, this click gives the missing-jar message.
            dialogs.Run(() => Click(wizard, "btnRegisterLicenseUserInput"));
            // Back in the test folder, whose Data holds the jar, the third click gets as far as
            // the portal.
            Environment.CurrentDirectory = Folder;
            Get<TextBox>(wizard, "txtBoxSerialNumber1").Text = "xyz00006";
            Get<TextBox>(wizard, "txtBoxSerialNumber2").Text = "xyz00007";
            dialogs.Run(() => Click(wizard, "btnRegisterLicenseUserInput"));

            Assert.Equal(new[] {
                "Error : Your list of devices should be between 1 and 10 devices;",
                "Missing File - Scan2x Jar data file is missing.\n",
                "Error : An issue was encountered with the License List provided" }, dialogs.Messages);
            Assert.True(On(wizard, "tabMFPLicenseInputText"));
            wizard.Close();
        }

        // With a licence zip, each device is reached, its login detected and the credentials
        // asked for; each device refuses the licence, and the report names both as failed.
        [Fact]
        public void OfflineInstall_EachDeviceRefusesTheLicence()
        {
            // TempFile writes no file x, so the zip made beside the folder holds just the jar and
            // the licence.
            string folder = Path.GetDirectoryName(TempFile("x"));
            File.WriteAllText(Path.Combine(folder, "scan2x-app.jar"), "jar");
            File.WriteAllText(Path.Combine(folder, "Scan2x-licence.lic"), "licence");
            ZipFile.CreateFromDirectory(folder, folder + ".zip");

            DeviceInstaller wizard = OpenWizard();
            // BtnNextSkipLicense goes past the licence input pages to the page with the zip path
            // field.
            Click(wizard, "btnLocalInstallation", "btnInstallGen3Devices", "btnConnectedToInternetNo", "BtnNextSkipLicense");
            Get<TextBox>(wizard, "txtLicenseZipFolderDir").Text = folder + ".zip";
            Dialogs dialogs;
            string report = Install(wizard, out dialogs, "127.0.0.6", "127.0.0.7");

            string log = Get<TextBox>(wizard, "txtLoggingMFP").Text;
            // One error line per device in the MFP log, each naming the licence file taken from
            // the zip.
            Assert.Equal(2, log.Split('\n').Count(l => l.StartsWith("MFP - ERROR - MESSAGE : ") && l.Contains("(Scan2x-licence.lic) is not valid for this device")));
            // Four such boxes in all for the two devices, counting both the licence refusals and
            // the prompts asking whether to continue.
            Assert.Equal(4, dialogs.Messages.Count(m => m.Contains("is not valid for this device") || m.StartsWith("Installation Error. Would you like to continue")));
            // Removing \r makes the check independent of line endings; each failed address is
            // indented by three spaces.
            Assert.Contains("Device Failures -\n   127.0.0.6\n   127.0.0.7\n", report.Replace("\r", ""));
            wizard.Close();
        }

        // "Update Server URL Only" sets the server URL on each device and keeps its unit id.
        [Fact]
        public void UpdateServerUrlOnly_SetsEachDevice()
        {
            DeviceInstaller wizard = OpenWizard();
            Click(wizard, "btnLocalInstallation", "btnInstallGen3Devices", "btnConnectedToInternetNo", "BtnNextSkipLicense");
            Get<CheckBox>(wizard, "chkMFPUpdateServerUrlOnly").Checked = true;
            // The Dialogs instance is discarded; only the report and the device state are checked.
            string report = Install(wizard, out _, "127.0.0.6", "127.0.0.8");

            // The second argument is the text shown on failure: the report followed by the MFP
            // log.
            Assert.True(report.Replace("\r", "").Contains("Installed Devices -\n   127.0.0.6\n   127.0.0.8\n"), report + Get<TextBox>(wizard, "txtLoggingMFP").Text);
            foreach (string ip in new[] { "127.0.0.6", "127.0.0.8" })
            {
                JObject state = StandInFixture.State(ip);
                Assert.Equal(Server, (string)state["ServerUrl"]);
                Assert.Equal("UNIT-0" + ip.Last(), (string)state["UnitId"]);
            }
            wizard.Close();
        }

        // The online (distribution) install installs Scan2x, sets the date/time and the server URL.
        [Fact]
        public void OnlineInstall_InstallsAndConfiguresEachDevice()
        {
            DeviceInstaller wizard = OpenWizard();
            // Answering yes to internet access takes the online route instead of the licence zip.
            Click(wizard, "btnLocalInstallation", "btnInstallGen3Devices", "btnConnectedToInternetYes");
            string report = Install(wizard, out _, "127.0.0.7", "127.0.0.9");

            Assert.Contains("Installed Devices -\n   127.0.0.7\n   127.0.0.9\n", report.Replace("\r", ""));
            foreach (string ip in new[] { "127.0.0.7", "127.0.0.9" })
            {
                JObject state = StandInFixture.State(ip);
                Assert.Contains("Scan2x", state["Applications"].Select(a => (string)a));
                Assert.Equal(Server, (string)state["ServerUrl"]);
                // Duration makes the gap absolute, so the device clock may be up to five minutes
                // either side of the current UTC time.
                Assert.InRange(((DateTime)state["DateTime"] - DateTime.UtcNow).Duration(), TimeSpan.Zero, TimeSpan.FromMinutes(5));
            }
            wizard.Close();
        }

        // Each scanner gets the server URL and the chosen time zone; an unreachable one is
        // reported in the log and ends the run.
        [Fact]
        public void ScanFrontInstall_SetsEachScannerAndReportsAnUnreachableOne()
        {
            DeviceInstaller wizard = OpenWizard();
            Click(wizard, "btnLocalInstallation", "btnInstllScanFrontDevices");
            IPAddressEntyGrid.dtIpAddress = Table("127.0.0.11:8081", "127.0.0.13:8081", "127.0.0.15:8081");
            Get<TextBox>(wizard, "txtScanWebUrl").Text = Server;
            Get<ComboBox>(wizard, "cbTimeZoneListIndiSf").SelectedItem = "W. Europe Standard Time - GMT+01:00";
            var dialogs = new Dialogs();
            // The busy check is !wizard.Enabled, so messages are pumped until the wizard is
            // enabled again.
            dialogs.RunUntil(() => Click(wizard, "btnStartinstallationSf"), () => !wizard.Enabled);

            string log = Get<TextBox>(wizard, "txtScanFrontInstallationLogs").Text;
            Assert.Contains("SCANFRONT - ERROR - IP : 127.0.0.15:8081", log);
            Assert.Contains("Connection could not be established with machine IP - 127.0.0.15:8081", dialogs.Messages.Last());
            // Only two lines report success, and installedIPMachines lists the two reachable
            // scanners in order, without 127.0.0.15.
            Assert.Equal(2, log.Split('\n').Count(l => l.Contains("Settings applied successfully!")));
            Assert.Equal(new[] { "127.0.0.11:8081", "127.0.0.13:8081" }, wizard.installedIPMachines);
            foreach (string ip in new[] { "127.0.0.11", "127.0.0.13" })
            {
                JObject state = StandInFixture.State(ip, DeviceStandIn.Program.ScanFrontPort);
                Assert.Equal(Server + "/login.aspx", (string)state["serverurl"]);
                // The Windows zone chosen above is stored under the device's own name for it, with
                // summer time on.
                Assert.Equal("W. Europe Time", (string)state["timezone"]);
                Assert.Equal(1, (int)state["summertime"]);
            }
            wizard.Close();
        }

        // The optional settings (browser timeout, NTP server) are applied and the scanner restarted.
        [Fact]
        public void ScanFrontOptionalSettings_AreApplied()
        {
            DeviceInstaller wizard = OpenWizard();
            Click(wizard, "btnLocalInstallation", "btnInstllScanFrontDevices");
            IPAddressEntyGrid.dtIpAddress = Table("127.0.0.14:8081");
            // Moves to the optional settings page, where the scanner is then picked from the combo
            // box.
            Click(wizard, "btnNextSfSettings");
            Get<ComboBox>(wizard, "cbScanFrontIPAddresses").SelectedItem = "127.0.0.14:8081";
            Get<TextBox>(wizard, "txtOsBrowserTimeout").Text = "300";
            Get<ComboBox>(wizard, "cbOsNTPServerStatus").SelectedItem = "On";
            Get<TextBox>(wizard, "txtOsNTPPrimary").Text = "127.0.0.1";
            // The restart count before applying, so that the wait below can stop once the count
            // changes.
            int reboots = (int)StandInFixture.State("127.0.0.14", DeviceStandIn.Program.ScanFrontPort)["reboots"];
            var dialogs = new Dialogs();
            // Until the scanner restarts (or a failure is shown).
            dialogs.RunUntil(() => Click(wizard, "btnApplySettingsSf"),
                () => dialogs.Messages.All(m => m.StartsWith("Settings have been")) && (int)StandInFixture.State("127.0.0.14", DeviceStandIn.Program.ScanFrontPort)["reboots"] == reboots);

            // Exactly one message came up during the run, and it is the success message.
            Assert.Equal("Settings have been sucessfully applied for ScanFront Device - 127.0.0.14:8081", dialogs.Messages.Single());
            JObject state = StandInFixture.State("127.0.0.14", DeviceStandIn.Program.ScanFrontPort);
            Assert.Equal(300, (int)state["browsertimeout"]);
            Assert.Equal(1, (int)state["ntpserver"]);
            Assert.Equal("127.0.0.1", (string)state["primaryntp"]);
            wizard.Close();
        }

        /// <summary>
        /// Lists the devices, sets the server URL, starts the install from the authentication page
        /// and answers each device's credentials prompt (admin/admin for every device); gives the
        /// text of the report the run ends in.
        /// </summary>
        static string Install(DeviceInstaller wizard, out Dialogs dialogs, params string[] ips)
        {
            // The addresses become the entry grid's table, one row each.
            IPAddressEntyGrid.dtIpAddress = Table(ips);
            Get<TextBox>(wizard, "txtScanWebClientAddress").Text = Server;
            // Leaves the IP page; the assert checks that the wizard accepted the list and the
            // server and moved on.
            Click(wizard, "btnNextMFPAuthenticationManagement");
            Assert.True(On(wizard, "tabMFPInstallationAuthenticationManagement"));
            string report = null;
            dialogs = new Dialogs();
            // Handles forms that are neither file dialogs nor message boxes. A credentials prompt
            // gets admin/admin with chkSameCredentials checked. Any other form is taken for the
            // report: its single rich text box is read, then the form is closed.
            dialogs.Other = form =>
            {
                if (form is AuthenticationDetail)
                {
                    Get<TextBox>(form, "txtUsername").Text = "admin";
                    Get<TextBox>(form, "txtPassword").Text = "admin";
                    Get<CheckBox>(form, "chkSameCredentials").Checked = true;
                    Get<Button>(form, "btnSubmitCredentials").PerformClick();
                }
                else
                {
                    report = form.Controls.OfType<RichTextBox>().Single().Text;
                    form.Close();
                }
            };
            // The wait ends once this worker is no longer busy, or after five minutes.
            var worker = Get<BackgroundWorker>(wizard, "bwMFPInstallationLogic");
            dialogs.RunUntil(() => Click(wizard, "btnMFPInstallation"), () => worker.IsBusy);
            Assert.NotNull(report);
            return report;
        }

        /// <summary>
        /// One "IP Address" column and one row per address, in the order given.
        /// </summary>
        static DataTable Table(params string[] ips)
        {
            var table = new DataTable();
            table.Columns.Add("IP Address");
            foreach (string ip in ips) table.Rows.Add(ip);
            return table;
        }
    }
}
