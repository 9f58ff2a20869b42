/*
 * Drives the installer wizard form in-process, clicking named buttons and reading named controls
 * through the Ui helpers, then asserts which tab is shown and what data the wizard holds. One test
 * runs the program's private Main by reflection and inspects the wizard from a WinForms timer
 * tick, since the checks must happen while Main is running. The other tests open the wizard with
 * OpenWizard. Dialogs records message boxes and answers file dialogs and the IP grid form, so no
 * user is needed. The static IPAddressEntyGrid.dtIpAddress is shared state that the tests set
 * before pressing Next.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;
using static MeapInstaller.Tests.Ui;

namespace MeapInstaller.Tests
{
    public class WizardTests
    {
        // Main opens the wizard with both time-zone lists filled from Data/scanfrontTimeZones.json.
        [Fact]
        public void MainOpensTheWizardWithBothTimeZoneListsFilled()
        {
            string[] sf = null, mfp = null;
            // Forms already open are recorded so that the tick picks out only the wizard that Main
            // creates, not one left from another test.
            var before = Application.OpenForms.OfType<DeviceInstaller>().ToList();
            // This timer resolves to System.Windows.Forms.Timer, whose Tick runs on the UI thread
            // through the message loop, so the handler can read the wizard's controls directly.
            var timer = new Timer { Interval = 200 };
            timer.Tick += (s, e) =>
            {
                var wizard = Application.OpenForms.OfType<DeviceInstaller>().Except(before).FirstOrDefault();
                // Ticks that come before the wizard exists or is shown return early, and the timer
                // keeps polling every 200 ms.
                if (wizard == null || !wizard.Visible) return;
                // The timer is stopped before Close, so no further tick can act on the closing
                // form.
                timer.Stop();
                sf = Items(wizard, "cbTimeZoneListIndiSf");
                mfp = Items(wizard, "cbTimeZoneMFP");
                // The wizard is closed from the tick, and the assertions after the Invoke rely on
                // sf and mfp having been read here first.
                wizard.Close();
            };
            timer.Start();
            // Main is static and non-public with no parameters, so it is found with NonPublic and
            // invoked with a null target and null arguments.
            typeof(DeviceInstaller).Assembly.GetType("MeapInstaller.Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, null);
            timer.Dispose();

            // Seven entries means the "No Timezone selected" placeholder at index 0 plus six more.
            Assert.Equal(7, sf.Length);
            Assert.Equal("No Timezone selected", sf[0]);
            Assert.Contains("W. Europe Standard Time - GMT+01:00", sf);
            // Equal on two arrays compares them item by item, so both combo boxes must list the
            // same zones in the same order.
            Assert.Equal(sf, mfp);
        }

        // The Local/Cloud choice.
        [Fact]
        public void LocalOrCloudChoiceSetsTheMode()
        {
            DeviceInstaller wizard = OpenWizard();
            // The cloud button sets Scan2xOnline. Back followed by local reaches the same
            // device-choice page with the flag cleared, so only the flag tells the two modes
            // apart.
            Click(wizard, "btnCloudInstallaton");
            Assert.True(On(wizard, "tabDeviceChoice"));
            Assert.True(wizard.Scan2xOnline);
            Click(wizard, "btnBackEnvChoice", "btnLocalInstallation");
            Assert.True(On(wizard, "tabDeviceChoice"));
            Assert.False(wizard.Scan2xOnline);
            wizard.Close();
        }

        // Every page of the MFP path, forward and back, and its help.
        [Fact]
        public void MfpPathReachesEveryPageForwardAndBack()
        {
            DeviceInstaller wizard = OpenWizard();
            // Messages collects message boxes raised inside Run in the order they appear, and the
            // checks below index into it.
            var dialogs = new Dialogs();
            // On the local path, Gen3 devices lead to the internet question, and answering no
            // leads to the licence pages.
            Click(wizard, "btnLocalInstallation", "btnInstallGen3Devices");
            Assert.True(On(wizard, "tabConnectedToInternetMFP"));
            Click(wizard, "btnConnectedToInternetNo");
            Assert.True(On(wizard, "tabMFPLicenseInputType"));
            Click(wizard, "btnTextInputMFPLicense");
            Assert.True(On(wizard, "tabMFPLicenseInputText"));
            // Back, then skip-licence, reaches the server-URL step without entering any licence.
            Click(wizard, "btnBackLicenseRegisterText", "BtnNextSkipLicense");
            Assert.True(On(wizard, "tabMFPSetupIPLicenseInstallationPart1"));
            // The label text is compared exactly, including its run of spaces, so any edit to that
            // text breaks this check.
            Assert.Equal("Step 2 -   Scan2x Server URL", Get<Label>(wizard, "lblMFPTenantName").Text);

            // Next with no server URL and no devices says what is missing and stays.
            IPAddressEntyGrid.dtIpAddress = null;
            // The help button raises the first message, which holds the default local URL. Next
            // then raises a second message that names both the empty URL and the missing devices.
            dialogs.Run(() => Click(wizard, "btnTenantHelpMFP", "btnNextMFPAuthenticationManagement"));
            Assert.Contains("http://localhost:9009", dialogs.Messages[0]);
            Assert.Contains("Scan2x Server URL cannot be left empty", dialogs.Messages[1]);
            Assert.Contains("no device IP Addresses", dialogs.Messages[1]);
            Assert.True(On(wizard, "tabMFPSetupIPLicenseInstallationPart1"));

            // Two backs from the server-URL step reach the internet question. Answering yes goes
            // straight to the server-URL step and skips both licence pages.
            Click(wizard, "btnMFPInstallationRegister", "btnBackMFPLicenseInput");
            Assert.True(On(wizard, "tabConnectedToInternetMFP"));
            Click(wizard, "btnConnectedToInternetYes");
            Assert.True(On(wizard, "tabMFPSetupIPLicenseInstallationPart1"));
            // On the yes path, the back button's text names the internet page.
            Assert.Equal("Back - Internet Connection", Get<Button>(wizard, "btnMFPInstallationRegister").Text);

            // One row in the wizard's own table, shared through the grid's static table, together
            // with a URL, lets Next move on.
            wizard.MFPIPAddressesToBeInserted.Rows.Add("127.0.0.2");
            IPAddressEntyGrid.dtIpAddress = wizard.MFPIPAddressesToBeInserted;
            Get<TextBox>(wizard, "txtScanWebClientAddress").Text = "http://127.0.0.1:9009";
            Click(wizard, "btnNextMFPAuthenticationManagement");
            Assert.True(On(wizard, "tabMFPInstallationAuthenticationManagement"));
            // Back and Next again show that the authentication page can be left and re-entered
            // before finishing.
            Click(wizard, "btnBackMFPMachineSetup", "btnNextMFPAuthenticationManagement", "btnMFPFinishSetup");
            Assert.True(On(wizard, "tabCloseSetup"));
            Click(wizard, "btnCompletedClose");
            Assert.True(wizard.IsDisposed);
            // Closing from the completed page disposes the wizard and removes the temp folder
            // under the helper's Folder.
            Assert.False(Directory.Exists(Path.Combine(Folder, "temp")));
        }

        // Every page of the ScanFront path, forward and back.
        [Fact]
        public void ScanFrontPathReachesEveryPageForwardAndBack()
        {
            DeviceInstaller wizard = OpenWizard();
            // On the cloud path, ScanFront devices go straight to individual setup, where the step
            // label asks for a tenant name and the protocol defaults to HTTPS.
            Click(wizard, "btnCloudInstallaton", "btnInstllScanFrontDevices");
            Assert.True(On(wizard, "tabSfIndiviualSetup"));
            Assert.Equal("Step 2 -  Tenant Name", Get<Label>(wizard, "lblTenantName").Text);
            Assert.Equal("HTTPS", Get<ComboBox>(wizard, "cbSFHttpProtocol").Text);
            Click(wizard, "btnNextSfSettings");
            Assert.True(On(wizard, "sfOptionalSettingsApply"));
            Click(wizard, "btnBackSettings");
            Assert.True(On(wizard, "tabSfIndiviualSetup"));
            // This button goes back past the settings page to device choice. Choosing ScanFront
            // again, then Finish, reaches the closing page.
            Click(wizard, "btnSfApproachChoice");
            Assert.True(On(wizard, "tabDeviceChoice"));
            Click(wizard, "btnInstllScanFrontDevices", "btnSfFinishSetup");
            Assert.True(On(wizard, "tabCloseSetup"));
            wizard.Close();
        }

        // Import a CSV, remove a row and submit; the addresses left are the ones the install takes.
        [Fact]
        public void ImportedAndEditedIpListIsTheOneTheInstallTakes()
        {
            DeviceInstaller wizard = OpenWizard();
            // These four clicks reach the server-URL step on the offline MFP path with the licence
            // skipped.
            Click(wizard, "btnLocalInstallation", "btnInstallGen3Devices", "btnConnectedToInternetNo", "BtnNextSkipLicense");
            var dialogs = new Dialogs();
            // The queued file answers the next file dialog. Its second line carries an extra
            // column and one line is blank, yet the import keeps just the three addresses.
            dialogs.Files.Enqueue(TempFile("devices.csv", "127.0.0.2\n127.0.0.3,second floor\n\n127.0.0.4\n"));
            // Other is called with the IP grid form that the upload button opens, and here it only
            // presses import.
            dialogs.Other = grid => Click(grid, "csvImportButton");
            dialogs.Run(() => Click(wizard, "btnUploadIpAddress"));
            Assert.Equal(new[] { "127.0.0.2", "127.0.0.3", "127.0.0.4" }, Addresses(wizard.MFPIPAddressesToBeInserted));

            dialogs.Other = grid =>
            {
                // Row 1 is the second address, 127.0.0.3. Remove Selected drops it before Submit
                // hands the list back to the wizard.
                Get<DraveVel.BRIVOBEXBaseGrid>(grid, "BGIpAddressList").Grid.Rows[1].Selected = true;
                grid.Controls.OfType<Button>().First(b => b.Text == "Remove Selected").PerformClick();
                Click(grid, "btnSubmitIPAddresses");
            };
            dialogs.Run(() => Click(wizard, "btnUploadIpAddress"));
            Assert.Equal(new[] { "127.0.0.2", "127.0.0.4" }, Addresses(wizard.MFPIPAddressesToBeInserted));

            Get<TextBox>(wizard, "txtScanWebClientAddress").Text = "http://127.0.0.1:9009";
            Click(wizard, "btnNextMFPAuthenticationManagement");
            Assert.True(On(wizard, "tabMFPInstallationAuthenticationManagement"));
            // Next copies the table into listOfIpAddresesDevicesToBeInstalled in table order.
            Assert.Equal(new[] { "127.0.0.2", "127.0.0.4" }, wizard.listOfIpAddresesDevicesToBeInstalled);

            // Clear all leaves nothing to install, and Next says so.
            dialogs.Other = grid =>
            {
                grid.Controls.OfType<Button>().First(b => b.Text == "Clear All").PerformClick();
                Click(grid, "btnSubmitIPAddresses");
            };
            // Back returns to the server-URL page, where the upload and Next buttons are.
            Click(wizard, "btnBackMFPMachineSetup");
            dialogs.Run(() => Click(wizard, "btnUploadIpAddress", "btnNextMFPAuthenticationManagement"));
            Assert.Empty(wizard.MFPIPAddressesToBeInserted.Rows);
            // There is only one message, because the URL is still filled in and only the empty
            // device list is reported.
            Assert.Contains("no device IP Addresses", dialogs.Messages.Single());
            wizard.Close();
        }

        /// <summary>
        /// Reads the "IP Address" cell of each row in table order. The string cast throws if a cell
        /// holds anything else, such as DBNull.
        /// </summary>
        static string[] Addresses(DataTable table) => table.Rows.Cast<DataRow>().Select(r => (string)r["IP Address"]).ToArray();
    }
}
