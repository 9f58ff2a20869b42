/*
 * Exercises MultiFunctionDeviceAPI against MFP devices that the fixture process serves on loopback
 * addresses, then reads back what a device holds through StandInFixture.State. Each call returns a
 * tuple whose Item2 is a list of messages: "complete" marks a finished URL update, and an empty
 * list marks a finished install. The Devices collection shares one fixture with the ScanFront
 * tests and stops them from running in parallel, so a change one test makes to a device is still
 * there for the next.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Xunit;

namespace ScanFrontLib.Tests
{
    // MultiFunctionDeviceAPI driving Chromium against the MFP and licence-portal stand-ins:
    // 127.0.0.2 no authentication (Scan2x installed), .3 user/admin login, .4 department ID
    // (Scan2x installed), .5 universal login; user "admin", password "admin".
    [Collection("Devices")]
    public class MfpTests
    {
        /// <summary>
        /// This is the server URL each call writes, and the device state is compared against it
        /// afterwards.
        /// </summary>
        const string Server = "http://scan2x.test/login.aspx";

        [Theory]
        [InlineData("127.0.0.2", AuthenticationMFPType.NoAuthentication)]
        [InlineData("127.0.0.3", AuthenticationMFPType.UserAdminAuthentication)]
        [InlineData("127.0.0.4", AuthenticationMFPType.DepartmentIDAuthentication)]
        [InlineData("127.0.0.5", AuthenticationMFPType.UniveralUniflowAuthentication)]
        public void DetectAuthentication_ReadsTheDevicesLoginPage(string ip, AuthenticationMFPType expected)
        {
            // DetectAuthentication gets null as its first argument and only the IP, and must
            // return the login type that matches that device.
            Assert.Equal(expected, new MultiFunctionDeviceAPI().DetectAuthentication(null, ip));
        }

        [Fact]
        public void UpdateServerUrlOnly_SetsTheUrlAndKeepsTheUnitId()
        {
            var meap = new MultiFunctionDeviceAPI();
            // With department-ID login on .4, the update must set ServerUrl and leave UnitId as
            // the device already had it.
            var result = meap.UpdateServerUrlOnly("127.0.0.4", "admin", "admin", Server, "", AuthenticationMFPType.DepartmentIDAuthentication, AuthenticationMFPType.None, StandInFixture.Log(), false);

            Assert.Equal(new[] { "complete" }, result.Item2);
            var state = StandInFixture.State("127.0.0.4");
            Assert.Equal(Server, (string)state["ServerUrl"]);
            Assert.Equal("UNIT-04", (string)state["UnitId"]);
        }

        [Fact]
        public void UpdateServerUrlOnly_ReportsARefusedLoginAndAnUnreachableDevice()
        {
            var meap = new MultiFunctionDeviceAPI();
            var refused = meap.UpdateServerUrlOnly("127.0.0.3", "admin", "wrong", Server, "", AuthenticationMFPType.UserAdminAuthentication, AuthenticationMFPType.None, StandInFixture.Log(), false);
            // A wrong password gives None as the detected type and exactly one failure message.
            Assert.Equal(AuthenticationMFPType.None, refused.Item1);
            Assert.Equal(new[] { "Authentication failed. Server URL was not updated." }, refused.Item2);

            var unreachable = meap.UpdateServerUrlOnly("127.0.0.99", "", "", Server, "", AuthenticationMFPType.NoAuthentication, AuthenticationMFPType.None, StandInFixture.Log(), false);
            Assert.NotEqual("complete", Assert.Single(unreachable.Item2));
            Assert.False(meap.applicationInstalled);
        }

        [Fact]
        public void OnlineInstallation_InstallsAndSetsDateTimeAndServerUrl()
        {
            var meap = new MultiFunctionDeviceAPI();
            // Installing on the user/admin device succeeds with no messages. The device then lists
            // Scan2x and holds the URL, and its clock is within five minutes of UTC in either
            // direction.
            var result = meap.OnlineInstallation("127.0.0.3", "admin", "admin", Server, "", "", AuthenticationMFPType.UserAdminAuthentication, AuthenticationMFPType.None, null, StandInFixture.Log(), "", false);

            Assert.Empty(result.Item2);
            Assert.True(meap.applicationInstalled);
            var state = StandInFixture.State("127.0.0.3");
            Assert.Contains("Scan2x", state["Applications"].Select(a => (string)a));
            Assert.Equal(Server, (string)state["ServerUrl"]);
            Assert.InRange(((DateTime)state["DateTime"] - DateTime.UtcNow).Duration(), TimeSpan.Zero, TimeSpan.FromMinutes(5));
        }

        [Fact]
        public void OfflineInstallation_TheDeviceRefusesTheLicence()
        {
            // A fresh temp folder holds a jar and a licence file. The device on .2 refuses that
            // licence, and the refusal is the call's only message.
            string folder = Path.Combine(Path.GetTempPath(), "scanfrontlib-tests-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "scan2x-mfp.jar"), "jar");
            File.WriteAllText(Path.Combine(folder, "Scan2x-XYZ00002.lic"), "licence");

            var result = new MultiFunctionDeviceAPI().OfflineInstallation("127.0.0.2", "", "", Server, "", folder, AuthenticationMFPType.NoAuthentication, AuthenticationMFPType.None, StandInFixture.Log(), "", false);

            Assert.Contains("Scan2x-XYZ00002.lic) is not valid for this device", Assert.Single(result.Item2));
        }

        [Fact]
        public void ProcessLicense_ThePortalRefusesTypedSerialsAndACsv()
        {
            // Typed serials and a CSV of serial;model lines each get the portal's failure message,
            // and the two messages differ.
            Assert.Equal("Error : An issue was encountered with the License List provided", MultiFunctionDeviceAPI.ProcessLicense(new List<string> { "XYZ00002" }));

            string csv = Path.Combine(Path.GetTempPath(), "scanfrontlib-serials.csv");
            File.WriteAllText(csv, "XYZ00002;iR-ADV C5535\nXYZ00003;iR-ADV C5535\n");
            Assert.Equal("Error : An issue was encountered with the CSV provided or during the downloading process", MultiFunctionDeviceAPI.ProcessLicense(csv));
        }
    }
}
