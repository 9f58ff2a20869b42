using System;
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
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new DeviceInstaller());
        }
    }
}
