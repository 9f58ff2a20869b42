using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Infragistics.Win.UltraWinTabControl;
using Xunit;

// The tests share one display and the static IP table of the entry grid: one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace MeapInstaller.Tests
{
    /// <summary>
    /// Drives the wizard as a user does: clicks the buttons of the page on show and answers the
    /// modal dialogs the handlers open.
    /// </summary>
    static class Ui
    {
        public static readonly string Folder = Path.GetDirectoryName(new Uri(typeof(Ui).Assembly.CodeBase).LocalPath);

        /// <summary>The wizard, opened from the test folder, where its Data and data are copied.</summary>
        public static DeviceInstaller OpenWizard()
        {
            Environment.CurrentDirectory = Folder;
            // As Program.Main does: Mono finds the Windows time-zone ids under Data/zoneinfo.
            Environment.SetEnvironmentVariable("TZDIR", Path.Combine(Folder, "Data", "zoneinfo"));
            // Mono's file dialog refuses a typed path when its start folder, the desktop, is missing.
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop));
            var wizard = new DeviceInstaller();
            wizard.Show();
            Application.DoEvents();
            return wizard;
        }

        public static T Get<T>(object form, string field) =>
            (T)form.GetType().GetField(field, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).GetValue(form);

        public static void Click(Form form, params string[] buttons)
        {
            foreach (string button in buttons)
            {
                Get<Button>(form, button).PerformClick();
                Application.DoEvents();
            }
        }

        public static bool On(DeviceInstaller wizard, string page) =>
            Get<DraveVel.BRIVOBEXTabControl>(wizard, "tabWizardDeployment").SelectedTab == Get<UltraTabPageControl>(wizard, page).Tab;

        public static void Show(DeviceInstaller wizard, string page)
        {
            Get<DraveVel.BRIVOBEXTabControl>(wizard, "tabWizardDeployment").SelectedTab = Get<UltraTabPageControl>(wizard, page).Tab;
            Application.DoEvents();
        }

        public static string[] Items(object form, string combo) => Get<ComboBox>(form, combo).Items.Cast<object>().Select(i => i.ToString()).ToArray();

        /// <summary>A file in a fresh folder under the system's temp folder.</summary>
        public static string TempFile(string name, string text = null)
        {
            string path = Path.Combine(Path.GetTempPath(), "meap-tests-" + Guid.NewGuid().ToString("N"), name);
            Directory.CreateDirectory(Path.GetDirectoryName(path));
            if (text != null) File.WriteAllText(path, text);
            return path;
        }
    }

    /// <summary>
    /// Answers the modal dialogs opened while an action runs, from a timer of the same thread:
    /// a file dialog gets the next of Files and Open/Save, a message box is read and OK'd, any
    /// other form goes to Other (closed when Other is unset). Answers are posted, so a dialog
    /// opened by an answer is answered too. A dialog still open 20 s after its answer is closed,
    /// and the answer's failure is thrown once the action returns.
    /// </summary>
    sealed class Dialogs
    {
        public readonly Queue<string> Files = new Queue<string>();
        public readonly List<string> Messages = new List<string>();
        public Action<Form> Other;

        public void Run(Action action)
        {
            var seen = new Dictionary<Form, DateTime>();
            Exception failure = null;
            using (var timer = new System.Windows.Forms.Timer { Interval = 100 })
            {
                timer.Tick += (s, e) =>
                {
                    foreach (Form stuck in seen.Where(d => d.Value < DateTime.Now.AddSeconds(-20) && !d.Key.IsDisposed).Select(d => d.Key).ToList()) stuck.Close();
                    Form dialog = Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Modal && !seen.ContainsKey(f));
                    if (dialog == null) return;
                    seen[dialog] = DateTime.Now;
                    dialog.BeginInvoke((Action)(() =>
                    {
                        try { Answer(dialog); }
                        catch (Exception ex) { failure = failure ?? ex; dialog.Close(); }
                    }));
                };
                timer.Start();
                action();
            }
            if (failure != null) throw new InvalidOperationException("Answering a dialog failed", failure);
        }

        /// <summary>Runs action, then pumps messages until busy turns false (at most 5 minutes).</summary>
        public void RunUntil(Action action, Func<bool> busy)
        {
            Run(() =>
            {
                action();
                for (int i = 0; i < 6000 && busy(); i++) { Application.DoEvents(); Thread.Sleep(50); }
                Application.DoEvents();
            });
        }

        void Answer(Form dialog)
        {
            List<Button> buttons = dialog.Controls.OfType<Button>().ToList();
            Button open = buttons.FirstOrDefault(b => b.Text == "Open" || b.Text == "Save");
            FieldInfo message = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic);
            if (open != null)
            {
                // Mono's file dialog: the file name box is the last plain combo box. With a folder
                // selected in its list, Open opens that folder instead.
                foreach (ListView list in dialog.Controls.OfType<ListView>()) list.SelectedItems.Clear();
                dialog.Controls.OfType<ComboBox>().Last(c => c.GetType() == typeof(ComboBox)).Text = Files.Dequeue();
                open.PerformClick();
            }
            else if (message != null)
            {
                Messages.Add((string)message.GetValue(dialog));
                buttons.First(b => b.Text == "OK").PerformClick();
            }
            else if (Other != null) Other(dialog);
            else dialog.Close();
        }
    }
}
