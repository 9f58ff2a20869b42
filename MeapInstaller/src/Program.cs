using System;
using System.IO;
using System.Windows.Forms;

namespace MeapInstaller
{
    static class Program
    {
        /// <summary>
        /// Opens the DeviceInstaller wizard.
        /// </summary>
        [STAThread]
        static void Main()
        {
            // The wizard reads Data and data and writes temp, Downloads and Licenses under the
            // current directory, so that is the program's own folder.
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory;
            // Mono finds time zones as files under TZDIR: Data/zoneinfo holds those of
            // Data/scanfrontTimeZones.json under their Windows ids, which the wizard looks up.
            Environment.SetEnvironmentVariable("TZDIR", Path.Combine(Environment.CurrentDirectory, "Data", "zoneinfo"));
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new DeviceInstaller());
        }
    }
}
