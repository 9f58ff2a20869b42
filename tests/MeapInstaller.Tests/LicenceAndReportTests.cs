/*
 * Tests the wizard in cases where no device has to answer. One test picks a licence zip through
 * the file dialog and checks that a run unpacks it. Another narrows the time-zone lists to this
 * computer's offset, and a third checks the report window and the log copying. Like the device
 * tests, they drive the wizard through Ui's helpers and a Dialogs instance. The report method is
 * private, so it is called by reflection with made-up lists.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using Xunit;
using static MeapInstaller.Tests.Ui;

namespace MeapInstaller.Tests
{
    public class LicenceAndReportTests
    {
        // The licence zip picked on the licence page is the one the installation unpacks; the
        // run against a device that does not answer ends in the report, which names it as failed.
        [Fact]
        public void ChosenLicenceZipIsTheOneTheInstallationReads()
        {
            // TempFile writes no file x, so the zip holds just the jar and the licence.
            string folder = Path.GetDirectoryName(TempFile("x"));
            File.WriteAllText(Path.Combine(folder, "scan2x-app.jar"), "jar");
            File.WriteAllText(Path.Combine(folder, "Scan2x-licence.lic"), "licence");
            string zip = folder + ".zip";
            ZipFile.CreateFromDirectory(folder, zip);

            DeviceInstaller wizard = OpenWizard();
            Click(wizard, "btnLocalInstallation", "btnInstallGen3Devices", "btnConnectedToInternetNo");
            var dialogs = new Dialogs();
            // Queued so that the file dialog opened by openZipFile picks this zip; the wizard then
            // moves to the IP page and shows the path.
            dialogs.Files.Enqueue(zip);
            dialogs.Run(() => Click(wizard, "openZipFile"));
            Assert.True(On(wizard, "tabMFPSetupIPLicenseInstallationPart1"));
            Assert.Equal(zip, Get<TextBox>(wizard, "txtLicenseZipFolderDir").Text);

            // No device answers on 127.0.0.250.
            wizard.MFPIPAddressesToBeInserted.Rows.Add("127.0.0.250");
            // The wizard's own table, now holding one address that nothing answers on, is handed
            // to the entry grid.
            IPAddressEntyGrid.dtIpAddress = wizard.MFPIPAddressesToBeInserted;
            Get<TextBox>(wizard, "txtScanWebClientAddress").Text = "http://127.0.0.1:9009";
            Click(wizard, "btnNextMFPAuthenticationManagement");
            string report = null;
            // No credentials prompt can come from an unanswered device, so every non-message form
            // here is treated as the report.
            dialogs.Other = form => { report = form.Controls.OfType<RichTextBox>().Single().Text; form.Close(); };
            var worker = Get<BackgroundWorker>(wizard, "bwMFPInstallationLogic");
            dialogs.RunUntil(() => Click(wizard, "btnMFPInstallation"), () => worker.IsBusy);

            // The licence is unpacked into temp under the test folder; its text shows that it came
            // from this zip.
            Assert.Equal("licence", File.ReadAllText(Path.Combine(Folder, "temp", "Scan2x-licence.lic")));
            Assert.Contains("Device connection cannot be established - 127.0.0.250", Get<TextBox>(wizard, "txtLoggingMFP").Text);
            Assert.Contains("Device Failures -\n   127.0.0.250", report.Replace("\r", ""));
            wizard.Close();
        }

        // Detect timezone narrows each list to the zones of this computer's offset; a second
        // click resets it.
        [Fact]
        public void DetectTimeZoneListsTheZonesOfTheLocalOffset()
        {
            TimeSpan offset = TimeZoneInfo.Local.BaseUtcOffset;
            // TimeSpan's custom format prints no sign, so the sign is added by hand: an offset of
            // -05:30 gives GMT-05:30 and one of 1 hour gives GMT+01:00. BaseUtcOffset leaves
            // daylight saving out.
            string local = "GMT" + (offset < TimeSpan.Zero ? "-" : "+") + offset.ToString(@"hh\:mm");
            int zones = JObject.Parse(File.ReadAllText(Path.Combine(Folder, "Data", "scanfrontTimeZones.json")))["countries"]
                .Count(c => (string)c["differenceTime"] == local);

            DeviceInstaller wizard = OpenWizard();
            Click(wizard, "btnLocalInstallation", "btnInstllScanFrontDevices", "BtnDetectTimeZone");
            string[] sf = Items(wizard, "cbTimeZoneListIndiSf");
            // One item besides the matching zones; the zones follow it, and each ends in the local
            // offset.
            Assert.Equal(1 + zones, sf.Length);
            Assert.All(sf.Skip(1), z => Assert.EndsWith(" - " + local, z));
            Assert.Equal("Reset timezone", Get<Button>(wizard, "BtnDetectTimeZone").Text);
            Click(wizard, "BtnDetectTimeZone");
            Assert.Equal(7, Items(wizard, "cbTimeZoneListIndiSf").Length);

            // Goes back to the approach choice and on to the online MFP route, whose detect button
            // must give the same list.
            Click(wizard, "btnSfApproachChoice", "btnInstallGen3Devices", "btnConnectedToInternetYes", "btnDetectTimeZoneMFP");
            Assert.Equal(sf, Items(wizard, "cbTimeZoneMFP"));
            wizard.Close();
        }

        // The report window shows the lists it is given and copies them; the log is copied and saved.
        [Fact]
        public void ReportListsWhatItIsGivenAndCopiesLogsAndAddresses()
        {
            DeviceInstaller wizard = OpenWizard();
            var dialogs = new Dialogs();
            string text = null, summary = null, copied = null;
            dialogs.Other = form =>
            {
                text = form.Controls.OfType<RichTextBox>().Single().Text;
                summary = form.Controls.OfType<Label>().Single(l => l.Text.StartsWith("Successful")).Text;
                // The confirmation box this click opens is answered by the same Dialogs, because
                // answers are posted to the form.
                form.Controls.OfType<Button>().Single(b => b.Text == "Copy Failed").PerformClick();
                copied = Clipboard.GetText();
                form.Controls.OfType<Button>().Single(b => b.Text == "OK").PerformClick();
            };
            MethodInfo show = typeof(DeviceInstaller).GetMethod("ShowMFPInstallationReport", BindingFlags.Instance | BindingFlags.NonPublic);
            dialogs.Run(() => show.Invoke(wizard, new object[] {
                "Installed Devices -\nDevice IP - 127.0.0.2\nDevice Failures -\nDevice IP - 127.0.0.3\nDevice IP - 127.0.0.4\n",
                new List<string> { "127.0.0.2" }, new List<string> { "127.0.0.3", "127.0.0.4", "127.0.0.3", " " } }));
            // Each "Device IP - " prefix is shown as three spaces.
            Assert.Equal("Installed Devices -\n   127.0.0.2\nDevice Failures -\n   127.0.0.3\n   127.0.0.4\n", text);
            Assert.Equal("Successful: 1    Failed: 2", summary);
            Assert.Equal("127.0.0.3" + Environment.NewLine + "127.0.0.4", copied);
            Assert.Equal("Failed IPs copied.", dialogs.Messages.Single());

            string log = TempFile("install.log");
            Show(wizard, "tabMFPInstallationAuthenticationManagement");
            Get<TextBox>(wizard, "txtLoggingMFP").Text = "MFP - INFO - Installation Complete. IP - 127.0.0.2";
            dialogs.Files.Enqueue(log);
            // One click puts the log on the clipboard and saves it to the path taken from the
            // queue.
            dialogs.Run(() => Click(wizard, "btnCopyLogText"));
            Assert.Equal("MFP - INFO - Installation Complete. IP - 127.0.0.2", Clipboard.GetText());
            Assert.Equal("MFP - INFO - Installation Complete. IP - 127.0.0.2", File.ReadAllText(log));
            wizard.Close();
        }
    }
}
