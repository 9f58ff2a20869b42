/*
 * Drives the batch installation of an application onto networked multifunction devices, plus the
 * file checks and license step that come before it. MFPInstallationProcess unpacks the chosen zip
 * into a temp folder unless only the server URL is being updated or online mode (canonCDSEnabled)
 * is on. It then walks the pending IP list: it probes each device over HTTP and then HTTPS,
 * resolves authentication and credentials, and calls a MultiFunctionDeviceAPI install or update
 * method. Outcomes go into the installedIPMachines and skippedIPMachines fields, which carry over
 * between calls so a later run resumes only unfinished devices, and a summary report closes the
 * run. verifyFiles checks for required data files before btnRegisterLicense_Click requests a
 * license package whose path fills the zip text box, and CheckURLValid accepts absolute http/https
 * addresses.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTabControl;
using OpenQA.Selenium;
using ScanFrontLib;
using DraveVel;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using System.Net.Security;
using Newtonsoft.Json.Linq;
using OpenQA.Selenium.Support.UI;
using OpenQA.Selenium.Chrome;

namespace MeapInstaller
{
    public partial class DeviceInstaller : Form
    {
        #region MFP Installation
        /// <summary>
        /// Installs on every pending device in turn and finishes with a report. UI controls are
        /// read and written through Invoke, and each Invoke blocks until the UI thread has run the
        /// action, so the work can run off the UI thread. An exception anywhere outside the inner
        /// catches ends the whole run through the outer catch, and the finally block still clears
        /// extracted package files.
        /// </summary>
        private int MFPInstallationProcess(BackgroundWorker bw, int a)
        {
            // One API instance serves every device, so applicationInstalled, read after each
            // install call, reflects only the most recent call.
            MultiFunctionDeviceAPI meap = new MultiFunctionDeviceAPI();
            // This stays empty when extraction is skipped (URL-only update or online mode). The
            // online installer call and the finally cleanup then receive the empty string.
            string extractedfolderlocation = string.Empty;
            int result = 0;
            try
            {
                List<string> lstFilesName = null;
                // A URL-only update needs no package, so both the zip-path check and the
                // extraction are bypassed.
                if (!updateMFPServerUrlOnly)
                {
                    // In online mode the package is not read from a local zip, so an empty zip
                    // path is rejected only in offline mode.
                    if (string.IsNullOrEmpty(txtLicenseZipFolderDir.Text) && !canonCDSEnabled)
                    {
                        MessageBox.Show("You have not uploaded the zip folder containg the licenses / jar files.", "MFP Installation", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return 0;
                    }
                    //extract the file
                    if(!canonCDSEnabled)
                    {
                        try
                        {
                            // The temp folder lives under the process's current working directory,
                            // not the executable's folder, so its location depends on how the
                            // program was started.
                            if(!Directory.Exists(Path.Combine(Environment.CurrentDirectory, "temp")))
                            {
                                Directory.CreateDirectory(Path.Combine(Environment.CurrentDirectory, "temp"));
                            }
                            extractedfolderlocation = Path.Combine(Environment.CurrentDirectory, "temp");
                            lstFilesName = null;
                            subfolderLocation = "";
                            subfolderName = "";
                            try
                            {
                                // Top-level files left in temp by an earlier run are deleted
                                // before extracting. Subdirectories are not touched here, apart
                                // from the one named after the zip, which is removed below.
                                lstFilesName = Directory.GetFiles(Path.Combine(new string[] { extractedfolderlocation })).ToList();
                                if (lstFilesName.Count > 0)
                                {
                                    foreach (string filename in lstFilesName)
                                    {
                                        File.Delete(filename);
                                    }

                                    if (!Directory.Exists(extractedfolderlocation))
                                    {
                                        Directory.CreateDirectory(extractedfolderlocation);
                                    }
                                }
                                // The subfolder is named after the zip file. For example, a zip
                                // path ending in "Licenses.zip" gives subfolderName "Licenses" and
                                // subfolderLocation "temp\Licenses". Removing that folder first
                                // keeps ExtractToDirectory from throwing because files already
                                // exist.
                                subfolderName = Path.GetFileNameWithoutExtension(txtLicenseZipFolderDir.Text);
                                subfolderLocation = Path.Combine(extractedfolderlocation, subfolderName);
                                if (Directory.Exists(subfolderLocation))
                                {
                                    Directory.Delete(subfolderLocation, true);
                                }
                                // The archive is extracted into temp itself, not into the
                                // subfolder. If the zip's entries sit under a root folder named
                                // like the zip, they land in subfolderLocation, which is the
                                // folder handed to the offline installer when temp has no loose
                                // files.
                                System.IO.Compression.ZipFile.ExtractToDirectory(txtLicenseZipFolderDir.Text, extractedfolderlocation);
                            }
                            catch (Exception)
                            {
                                // Any failure during cleanup or extraction is swallowed and
                                // installation still goes ahead. The later GetFiles call before
                                // the offline install decides which folder is used.
                                lstFilesName = new List<string>();
                            }
                        }
                        catch (Exception ex)
                        {
                            // Reached only when creating or locating the temp folder fails. The
                            // whole run then stops before any device is contacted.
                            MessageBox.Show(ex.Message, "MFP Installation", MessageBoxButtons.OK, MessageBoxIcon.Error);
                            return 0;
                        }
                    }

                }

                List<string> tempMachineIPList = new List<string>();
                AuthenticationMFPType authenicationmethodforthismachine = AuthenticationMFPType.None;
                string ipForErrorMessage = string.Empty;
                string ip = string.Empty;

                // listOfIps refers to the same list object as the field, not a copy, so the Clear
                // and Add calls below rewrite the field itself. The copy made next keeps the
                // original order to rebuild from.
                List<string> listOfIps = listOfIpAddresesDevicesToBeInstalled;
                WebClient client = new WebClient();

                List<string> temporaryListOfAllMFPIPAddresses = new List<string>();
                foreach (string meapIP in listOfIpAddresesDevicesToBeInstalled)
                {
                    temporaryListOfAllMFPIPAddresses.Add(meapIP);
                }

                // The pending list is rebuilt when installed plus skipped does not exceed the list
                // size. Example: 5 IPs with 2 installed and 1 skipped gives 3 ≤ 5, so the list
                // becomes the 2 untried devices plus the skipped one, in their original order.
                // Skipped is then cleared so the retried device is not filtered out again by the
                // skip check in the loop.
                if (installedIPMachines.Count + skippedIPMachines.Count <= listOfIps.Count)
                {
                    listOfIps.Clear();
                    foreach (var meapIP in temporaryListOfAllMFPIPAddresses)
                    {
                        // Devices that failed last time are queued again so each new run retries
                        // them.
                        if (skippedIPMachines.Contains(meapIP))
                        {
                            listOfIps.Add(meapIP);
                        }
                        else if (!installedIPMachines.Contains(meapIP))
                        {
                            listOfIps.Add(meapIP);
                        }
                    }
                    skippedIPMachines.Clear();
                }

                if (listOfIps != null)
                {
                    if (listOfIps.Count > 0)
                    {
                        // The loop runs over a copy of the list. ip is copied into a variable that
                        // the logging lambdas capture, and because Invoke runs each lambda before
                        // returning, every log line shows the device currently being processed.
                        foreach (string ip_loop in listOfIps.ToList())
                        {
                            {
                                ip = ip_loop;
                                ipForErrorMessage = ip;
                                // An already-installed device can still be in the list when the
                                // rebuild above was not done, so it is logged and passed over.
                                if (installedIPMachines.Where(x => x.Equals(ip)).Count() > 0)
                                {
                                    txtLoggingMFP.Invoke(new Action(() =>
                                    {
                                        txtLoggingMFP.AppendText(string.Format("MFP - INFO - This device has already been installed. IP - {0}  ", (ip)) + Environment.NewLine);
                                    }));
                                    Application.DoEvents();
                                    continue;
                                }
                                else if (skippedIPMachines.Where(x => x.Equals(ip)).Count() > 0)
                                {
                                    txtLoggingMFP.Invoke(new Action(() =>
                                    {
                                        txtLoggingMFP.AppendText(string.Format("MFP - INFO - This device has been skipped for this current cycle. IP - {0}  ", (ip)) + Environment.NewLine);
                                    }));
                                    Application.DoEvents();
                                    continue;
                                }
                                else
                                {
                                    try
                                    {
                                        txtLoggingMFP.Invoke(new Action(() =>
                                        {
                                            txtLoggingMFP.AppendText(string.Format("MFP - INFO - Checking Connection with the device HTTP. IP - {0}  ", (ip)) + Environment.NewLine);
                                        }));
                                        string deviceIP = client.DownloadString(MultiFunctionDeviceAPI.protocol + "://" + ip + ":" + MultiFunctionDeviceAPI.port + "/rps/");
                                    }
                                    catch (Exception)
                                    {
                                        //try https
                                        try
                                        {
                                            // ServicePointManager settings apply to the whole
                                            // process. Once any device falls back to HTTPS, they
                                            // stay in force for every later request, including the
                                            // HTTP probes of the devices that follow.
                                            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12;

                                            ServicePointManager.ServerCertificateValidationCallback = delegate (Object sender, X509Certificate cert, X509Chain chain, SslPolicyErrors sslPolicyErrors)
                                            {
                                                return true;
                                            };
                                            txtLoggingMFP.Invoke(new Action(() =>
                                            {
                                                txtLoggingMFP.AppendText(string.Format("MFP - INFO - Checking Connection with the device HTTPS. IP - {0}  ", (ip)) + Environment.NewLine);
                                            }));
                                            string deviceIP = client.DownloadString("https://" + ip + ":8443/rps/");
                                        }
                                        catch (Exception)
                                        {
                                            // A device unreachable over both protocols is marked
                                            // skipped. It then appears under Device Failures in
                                            // the report and is queued again on the next run.
                                            skippedIPMachines.Add(ip);
                                            txtLoggingMFP.Invoke(new Action(() =>
                                            {
                                                txtLoggingMFP.AppendText(string.Format("MFP - ERROR - Device connection cannot be established - {0}  ", (ip)) + Environment.NewLine);
                                            }));
                                            txtLoggingMFP.Invoke(new Action(() =>
                                            {
                                                txtLoggingMFP.AppendText(string.Format(@"-------------------------------------------------") + Environment.NewLine);
                                            }));
                                            Application.DoEvents();

                                            continue;
                                        }
                                    }

                                    

                                    // The radio buttons set the starting authentication type.
                                    // Auto-detect starts as NoAuth with detection switched on, and
                                    // if no button is checked the type stays Unknown.
                                    AuthenticationMFPType authentication_method = AuthenticationMFPType.Unknown;
                                    bool detect_authentication_bool = false;
                                    if (rdAutoDetectAuth.Checked)
                                    {
                                        authentication_method = AuthenticationMFPType.NoAuth;
                                        detect_authentication_bool = true;
                                    }
                                    else if (rdDeptIDAuth.Checked)
                                    {
                                        authentication_method = AuthenticationMFPType.DeptID;
                                    }
                                    else if (rdUniFlowAuth.Checked)
                                    {
                                        authentication_method = AuthenticationMFPType.UniFLOW;
                                    }
                                    else if (rdUserAdminAuth.Checked)
                                    {
                                        authentication_method = AuthenticationMFPType.UserAdmin;
                                    }

                                    // This variable starts as None and takes the type returned by
                                    // each installer call. If an earlier device's call returned
                                    // Unknown, the loop ends here and none of the remaining
                                    // devices are attempted.
                                    if (authenicationmethodforthismachine == AuthenticationMFPType.Unknown)
                                    {
                                        break;
                                    }

                                    if (authentication_method == AuthenticationMFPType.Unknown)
                                    {
                                        detect_authentication_bool = true;
                                    }
                                    detect_authentication_bool = true;
                                    if (canonCDSEnabled)
                                    {
                                        txtLoggingMFP.Invoke(new Action(() =>
                                        {
                                            txtLoggingMFP.AppendText(string.Format("MFP - INFO - Starting Online Installation. IP - {0}  ", (ip)) + Environment.NewLine);
                                        }));
                                    }
                                    else
                                    {
                                        txtLoggingMFP.Invoke(new Action(() =>
                                        {
                                            txtLoggingMFP.AppendText(string.Format("MFP - INFO - Starting Offline Installation. IP - {0}  ", (ip)) + Environment.NewLine);
                                        }));
                                    }
                                    Application.DoEvents();

                                    IWebDriver driver = null;
                                    DialogResult credentialsDialogResult = DialogResult.None;
                                    // The type detected from the device replaces whatever the
                                    // radio buttons chose. The detection flag stays true only when
                                    // the device reports NoAuth.
                                    authentication_method = meap.DetectAuthentication(driver, ip, null, false, AuthenticationMFPType.Unknown);
                                    if (authentication_method != AuthenticationMFPType.NoAuth)
                                    {
                                        detect_authentication_bool = false;
                                    }
                                    // Credentials are requested only while sameCredentials is ""
                                    // or "False". Any other value returned by the dialog lets
                                    // later devices reuse the stored username and password without
                                    // a prompt. The dialog is skipped for None, so those devices
                                    // get empty credentials. Because sameCredentials is reset
                                    // before the dialog, cancelling leaves prompting on for the
                                    // next device.
                                    if (sameCredentials.Equals("") || sameCredentials.Equals("False"))
                                    {
                                        username = "";
                                        password = "";
                                        sameCredentials = "";
                                        AuthenticationDetail authenticationDetail = new AuthenticationDetail(ip, authentication_method.ToString());
                                        authenticationDetail.Location = this.Location;
                                        authenticationDetail.BringToFront();
                                        if (authentication_method != AuthenticationMFPType.None)
                                        {
                                            credentialsDialogResult = authenticationDetail.ShowDialog();
                                        }
                                        if (credentialsDialogResult == DialogResult.OK && authentication_method != AuthenticationMFPType.None)
                                        {
                                            username = AuthenticationDetail.username;
                                            password = AuthenticationDetail.password;
                                            sameCredentials = AuthenticationDetail.samePassword;
                                        }
                                    }
                                    string tempMFPTimeZoneString = "";
                                    string tempScanWebClientAddressString = "";
                                    string tempAuthenticationKeyString = "";
                                    // Control values are read on the UI thread. If no time zone is
                                    // selected, SelectedItem is null and ToString throws, which
                                    // the outer catch turns into the end of the whole run.
                                    cbTimeZoneMFP.Invoke(new Action(() =>
                                    {
                                        tempMFPTimeZoneString = cbTimeZoneMFP.SelectedItem.ToString();
                                    }));
                                    txtScanWebClientAddress.Invoke(new Action(() =>
                                    {
                                        tempScanWebClientAddressString = txtScanWebClientAddress.Text;
                                    }));
                                    txtAuthenticationKey.Invoke(new Action(() =>
                                    {
                                        tempAuthenticationKeyString = txtAuthenticationKey.Text;
                                    }));
                                    Tuple<AuthenticationMFPType, List<String>> result_installation = null;
                                    if (updateMFPServerUrlOnly)
                                    {
                                        txtLoggingMFP.Invoke(new Action(() =>
                                        {
                                            txtLoggingMFP.AppendText(string.Format("MFP - INFO - Updating Server URL only. IP - {0}", (ip)) + Environment.NewLine);
                                        }));
                                        // URL-only update path. The update counts as successful
                                        // when any returned message contains "complete" or
                                        // "success", ignoring case. Otherwise the device is
                                        // skipped and every message is logged as an error. The
                                        // continue below keeps the device out of the install path.
                                        result_installation = meap.UpdateServerUrlOnly(ip,
                                            username, password, tempScanWebClientAddressString, tempAuthenticationKeyString, authentication_method,
                                            authenicationmethodforthismachine, txtLoggingMFP, Scan2xOnline, detect_authentication_bool);

                                        // The returned type is carried into the next device's
                                        // Unknown check near the top of the loop.
                                        authenicationmethodforthismachine = result_installation.Item1;

                                        if (result_installation.Item2.Any(x => x.ToLower().Contains("complete") || x.ToLower().Contains("success")))
                                        {
                                            installedIPMachines.Add(ip);
                                            txtLoggingMFP.Invoke(new Action(() =>
                                            {
                                                txtLoggingMFP.AppendText(string.Format("MFP - INFO - Server URL updated successfully. IP - {0}", (ip)) + Environment.NewLine);
                                            }));
                                        }
                                        else
                                        {
                                            skippedIPMachines.Add(ip);
                                            foreach (string errorMsg in result_installation.Item2)
                                            {
                                                txtLoggingMFP.Invoke(new Action(() =>
                                                {
                                                    txtLoggingMFP.AppendText(string.Format("MFP - ERROR - MESSAGE : {0}", (errorMsg)) + Environment.NewLine);
                                                }));
                                            }


                                        }
                                        txtLoggingMFP.Invoke(new Action(() =>
                                        {
                                            txtLoggingMFP.AppendText(string.Format(@"-------------------------------------------------") + Environment.NewLine);
                                        }));
                                        continue;
                                    }

                                    // Online mode passes extractedfolderlocation, which is empty
                                    // here because extraction was skipped.
                                    if (canonCDSEnabled)
                                    {
                                        result_installation = meap.OnlineInstallation(ip,
                                       username, password, tempScanWebClientAddressString, tempAuthenticationKeyString, extractedfolderlocation, authentication_method,
                                       authenicationmethodforthismachine, btnMFPInstallation, txtLoggingMFP,
                                       tempMFPTimeZoneString, Scan2xOnline, detect_authentication_bool);
                                    }
                                    else
                                    {
                                        // This chooses the package folder. If temp holds loose
                                        // top-level files, temp itself is used. Otherwise the
                                        // subfolder named after the zip is used. For example, a
                                        // Licenses.zip whose entries all sit under Licenses/
                                        // leaves temp with no loose files, so temp\Licenses is
                                        // passed.
                                        lstFilesName = Directory.GetFiles(Path.Combine(new string[] { extractedfolderlocation })).ToList();
                                        if (lstFilesName.Count > 0)
                                        {
                                            result_installation = meap.OfflineInstallation(ip,
                                                username, password, tempScanWebClientAddressString, tempAuthenticationKeyString, extractedfolderlocation, authentication_method,
                                                authenicationmethodforthismachine, txtLoggingMFP,
                                                tempMFPTimeZoneString, Scan2xOnline, detect_authentication_bool);
                                        }
                                        else
                                        {
                                            result_installation = meap.OfflineInstallation(ip,
                                                username, password, tempScanWebClientAddressString, tempAuthenticationKeyString, subfolderLocation, authentication_method,
                                                authenicationmethodforthismachine, txtLoggingMFP,
                                                tempMFPTimeZoneString, Scan2xOnline, detect_authentication_bool);
                                        }
                                    }

                                    // The returned type is stored for the Unknown check on the
                                    // next device and for the credential check below.
                                    authenicationmethodforthismachine = result_installation.Item1;

                                    var appAtThisIp = meap.applicationInstalled;
                                    // A non-empty message list counts as success if any message
                                    // contains "complete". The test runs on the accumulated text,
                                    // so only messages up to the first "complete" one are logged
                                    // as errors. For example, ["Upload failed", "Install
                                    // complete"] logs only the first message, and the device is
                                    // then counted as installed.
                                    if (result_installation.Item2.Count > 0)
                                    {
                                        string allErrorList = string.Empty;
                                        foreach (string errorMsg in result_installation.Item2)
                                        {
                                            allErrorList = allErrorList + errorMsg + Environment.NewLine + Environment.NewLine;
                                            if (!allErrorList.ToLower().Contains("complete"))
                                            {
                                                txtLoggingMFP.Invoke(new Action(() =>
                                                {
                                                    txtLoggingMFP.AppendText(string.Format("MFP - ERROR - MESSAGE : {0} ", (errorMsg)) + Environment.NewLine);
                                                }));
                                                Application.DoEvents();
                                            }
                                        }
                                        if (!allErrorList.ToLower().Contains("complete"))
                                        {
                                            // All messages are shown together. While some devices
                                            // remain uninstalled, the button is relabelled
                                            // "Continue Installation" so the next click resumes
                                            // the run. Both answers mark this device skipped.
                                            // Cancel leaves the loop, but temp cleanup and the
                                            // report still follow.
                                            MessageBox.Show(allErrorList, "MFP - Installation Error", MessageBoxButtons.OK, MessageBoxIcon.Error);

                                            if (installedIPMachines.Count != listOfIps.Count)
                                            {
                                                btnMFPInstallation.Invoke(new Action(() =>
                                                {
                                                    btnMFPInstallation.Text = "Continue Installation";
                                                }));
                                            }

                                            DialogResult dialog = MessageBox.Show("Installation Error. Would you like to continue installation for the next machine?", "MFP - Installation Error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information);
                                            if (dialog == DialogResult.OK)
                                            {
                                                skippedIPMachines.Add(ip);
                                                continue;
                                            }
                                            else
                                            {
                                                skippedIPMachines.Add(ip);
                                                break;
                                            }
                                        }
                                        // Reached only when some message contained "complete".
                                        installedIPMachines.Add(ip);

                                        txtLoggingMFP.Invoke(new Action(() =>
                                        {
                                            txtLoggingMFP.AppendText(string.Format("MFP - INFO - Installation Complete. IP - {0}  ", (ip)) + Environment.NewLine);
                                        }));

                                        Application.DoEvents();
                                    }
                                    else
                                    {
                                        // An empty message list together with Unknown or None
                                        // authentication is treated as a credentials failure.
                                        // Stored credentials are cleared so the next device
                                        // prompts again.
                                        if (authenicationmethodforthismachine == AuthenticationMFPType.Unknown || authenicationmethodforthismachine == AuthenticationMFPType.None)
                                        {
                                            MessageBox.Show(string.Format("Invalid Credentials or Authententication on machine - {0}" + Environment.NewLine, ipForErrorMessage),
                                                          "MFP - Error During Installation.", MessageBoxButtons.OK, MessageBoxIcon.Error);

                                            txtLoggingMFP.Invoke(new Action(() =>
                                            {
                                                txtLoggingMFP.AppendText(string.Format("MFP Installation - Invalid Credentials / Authentication. IP - {0}  ", (ip)) + Environment.NewLine);
                                            }));

                                            skippedIPMachines.Add(ip);

                                            sameCredentials = "";
                                            username = "";
                                            password = "";
                                            Application.DoEvents();
                                            continue;
                                        }
                                        else
                                        {
                                            // Otherwise the outcome rests on the API's
                                            // applicationInstalled flag for the call just made.
                                            if (!appAtThisIp)
                                            {

                                                skippedIPMachines.Add(ip);
                                            }
                                            else
                                            {
                                                installedIPMachines.Add(ip);
                                            }
                                        }

                                    }

                                    txtLoggingMFP.Invoke(new Action(() =>
                                    {
                                        txtLoggingMFP.AppendText(string.Format(@"-------------------------------------------------") + Environment.NewLine);
                                    }));
                                }

                            }
                        }

                        //canon offline installation temp folder file deletion
                        if (!canonCDSEnabled)
                        {
                            // After an offline run, top-level files in temp\MEAP are deleted. If
                            // that folder does not exist, GetFiles throws and the outer catch
                            // shows the error instead of the report.
                            txtLoggingMFP.Invoke(new Action(() =>
                            {
                                txtLoggingMFP.AppendText(string.Format("MFP - INFO - Deleting Temporary files.") + Environment.NewLine);
                            }));

                            Application.DoEvents();
                            lstFilesName = Directory.GetFiles(Path.Combine(Environment.CurrentDirectory, "temp", "MEAP")).ToList();
                            foreach (string filename in lstFilesName)
                            {
                                File.Delete(filename);
                            }

                            txtLoggingMFP.Invoke(new Action(() =>
                            {
                                txtLoggingMFP.AppendText(string.Format(@"-------------------------------------------------") + Environment.NewLine);
                            }));
                        }

                    }
                    // The report is built whenever the list is non-null, even if it is empty. It
                    // lists installed devices, then skipped ones, and writes "No devices listed."
                    // for an empty section. AppendLine("\n") adds blank separator lines.
                    StringBuilder reportBuilder = new StringBuilder();
                    reportBuilder.AppendLine("\n");
                    reportBuilder.AppendLine("Installed Devices -");
                    foreach (var device in installedIPMachines)
                    {
                        reportBuilder.AppendLine("Device IP - " + device);
                    }
                    if (installedIPMachines.Count == 0)
                    {
                        reportBuilder.AppendLine("No devices listed.");
                    }
                    reportBuilder.AppendLine("\n");
                    reportBuilder.AppendLine("Device Failures -");
                    foreach (var device in skippedIPMachines)
                    {
                        reportBuilder.AppendLine("Device IP - " + device);
                    }
                    if (skippedIPMachines.Count == 0)
                    {
                        reportBuilder.AppendLine("No devices listed.");
                    }

                    // Credentials are cleared at the end of every completed run so the next run
                    // prompts again.
                    username = "";
                    password = "";
                    sameCredentials = "";
                    // The report is shown on the UI thread and receives the live lists that the
                    // next run resumes from.
                    this.Invoke(new Action(() =>
                    {
                        ShowMFPInstallationReport("Installation process has been complete. Kindly find below the current installation report." + reportBuilder.ToString(),
                                                    installedIPMachines, skippedIPMachines);
                    }));
                }
            }
            catch (Exception ex)
            {
                // Any exception that escapes the per-device handling aborts the remaining devices,
                // and no report is shown.
                MessageBox.Show(ex.Message, "MFP Installation", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                // Cleanup runs on every exit, including the early return for a missing zip, when
                // extractedfolderlocation is still empty. A missing MEAP folder is ignored and
                // leaves the list empty, so nothing is deleted.
                List<string> lstFilesName = new List<string>();
                try
                {
                    lstFilesName = Directory.GetFiles(Path.Combine(extractedfolderlocation, "MEAP")).ToList();
                }
                catch (Exception)
                {
                }
                if (lstFilesName.Count > 0)
                {
                    foreach (string filename in lstFilesName)
                    {
                        File.Delete(filename);
                    }
                }

            }
            return result;
        }
        #endregion

        #region CheckPreRequisitesFile


        /// <summary>
        /// Returns a list of problems, and an empty list means every requested check passed. The
        /// flags can be combined, and with neither set only the Data folder is read. A missing Data
        /// folder or any other exception adds its message instead. GetFiles returns full paths, so
        /// the Contains tests match against the directory names as well as the file name.
        /// </summary>
        private List<string> verifyFiles(bool isLicense = false, bool isInstallation = false)
        {
            List<string> errorlist = new List<string>();
            try
            {
                List<string> listofFileNames = Directory.GetFiles(Path.Combine(Environment.CurrentDirectory, "Data")).ToList();

                if (isLicense)
                {
                    // A Data file must end in ".jar" (case-sensitive) and its lowercased path must
                    // contain "scan2x".
                    if (string.IsNullOrEmpty(listofFileNames.Where(x => x.EndsWith(".jar") && x.ToLower().Contains("scan2x")).FirstOrDefault()))
                    {
                        errorlist.Add("Missing File - Scan2x Jar data file is missing.");
                    }


                }

                if (isInstallation)
                {
                    // Any file whose lowercased path contains "scanfront" satisfies the time-zone
                    // data check.
                    string dataFileName = listofFileNames.Where(x => x.ToLower().Contains("scanfront")).FirstOrDefault();
                    // The driver is expected directly in the current working directory, not in
                    // Data.
                    bool isChromeFilePresent = File.Exists(Path.Combine(Environment.CurrentDirectory, "chromedriver.exe"));

                    if (string.IsNullOrEmpty(dataFileName))
                    {
                        errorlist.Add("Missing File - ScanFront Timezone data file is missing.");
                    }

                    if (!isChromeFilePresent)
                    {
                        errorlist.Add("Missing File - Chrome driver data file is missing.");
                    }
                }

            }
            catch (Exception ex)
            {
                errorlist.Add(ex.Message);
            }
            return errorlist;
        }
        #endregion

        #region MainWizardSteps
        /// <summary>
        /// Registers licenses once the Scan2x jar check passes. Serial numbers come only from
        /// direct children of panel1, because Controls is not searched recursively. A text box
        /// qualifies when its name contains "txtBoxSerialNumber" and it is not empty, and its text
        /// is upper-cased. The form is disabled while the license call runs.
        /// </summary>
        private void btnRegisterLicense_Click(object sender, EventArgs e)
        {
            List<string> errorlist = verifyFiles(isLicense: true);
            if (errorlist.Count == 0)
            {
                List<string> serialnos = new List<string>();
                foreach (Control control in panel1.Controls)
                {
                    if (control is TextBox)
                    {
                        TextBox textbox = (TextBox)control;
                        if (textbox.Name.Contains("txtBoxSerialNumber") && !string.IsNullOrEmpty(textbox.Text))
                        {
                            serialnos.Add(textbox.Text.ToUpper());
                        }
                    }
                }
                try
                {
                    this.Enabled = false;
                    string response = MultiFunctionDeviceAPI.ProcessLicense(serialnos);
                    this.Enabled = true;
                    // A response containing "Error" is shown as a failure. Any other response is
                    // taken as the package path, placed in the zip box used by the installation
                    // step, and the wizard moves to the next tab.
                    if (response.Contains("Error"))
                    {
                        MessageBox.Show(response, "License Information", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                    else
                    {
                        txtLicenseZipFolderDir.Text = response;
                        tabWizardDeployment.SelectedTab = this.tabMFPSetupIPLicenseInstallationPart1.Tab;
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Error" + ex.Message, "License Information", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            else
            {
                // Joins all problems into one message, one per line.
                string errormessage = string.Empty;
                foreach (string error in errorlist)
                {
                    errormessage += string.Format(error + "\n");
                }
                MessageBox.Show(errormessage, "License Information", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        public bool CheckURLValid(string source, bool isScan2xOnline)
        {
            try
            {
                if (isScan2xOnline)
                {
                    return true;
                }
                else
                {
                    Uri uriResult;
                    return Uri.TryCreate(source, UriKind.Absolute, out uriResult)
                        && (uriResult.Scheme == Uri.UriSchemeHttp || uriResult.Scheme == Uri.UriSchemeHttps);
                }
            }
            catch (Exception)
            {

                return false;
            }
        }

        #endregion
    }
}
