using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Threading;
using System.Windows.Forms;
using Newtonsoft.Json.Linq;
using Xunit;

namespace ScanFrontLib.Tests
{
    /// <summary>
    /// Uses the device stand-in if it already answers (started by the test script), else starts the
    /// DeviceStandIn.exe copied beside the tests and ends it after the tests.
    /// </summary>
    public sealed class StandInFixture : IDisposable
    {
        readonly Process process;

        public StandInFixture()
        {
            if (Answers()) return;
            string folder = Path.GetDirectoryName(new Uri(typeof(StandInFixture).Assembly.CodeBase).LocalPath);
            process = Process.Start(new ProcessStartInfo("mono", "\"" + Path.Combine(folder, "DeviceStandIn.exe") + "\"") { UseShellExecute = false });
            for (int i = 0; i < 60 && !Answers(); i++) Thread.Sleep(500);
        }

        static bool Answers()
        {
            try { State("127.0.0.2"); return true; }
            catch (WebException) { return false; }
        }

        /// <summary>What the MFP stand-in at ip (or the ScanFront at ip on its port) holds now.</summary>
        public static JObject State(string ip, int port = DeviceStandIn.Program.MfpPort)
        {
            using (var client = new WebClient())
                return JObject.Parse(client.DownloadString("http://" + ip + ":" + port + "/standin/state"));
        }

        /// <summary>A log box as the installer passes it (Invoke needs its handle).</summary>
        public static TextBox Log()
        {
            var log = new TextBox { Multiline = true };
            _ = log.Handle;
            return log;
        }

        public void Dispose()
        {
            if (process == null) return;
            process.Kill();
            process.Dispose();
        }
    }

    [CollectionDefinition("Devices")]
    public class DevicesCollection : ICollectionFixture<StandInFixture> { }
}
