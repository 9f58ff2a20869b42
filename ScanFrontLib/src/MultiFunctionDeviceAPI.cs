using Newtonsoft.Json;
using OpenQA.Selenium;
using OpenQA.Selenium.Interactions;
using OpenQA.Selenium.Support.UI;
using ScanFrontLib;
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;

namespace ScanFrontLib
{
    /// <summary>
    /// The instance holds installedMachines and two flags. The license and packaging helpers are
    /// static and need no instance. The three install entry points create and dispose their own
    /// browser, while the other public methods work on a driver that the caller supplies.
    /// </summary>
    public class MultiFunctionDeviceAPI
{
        public static string protocol = "http";
        public static string port = "8000";
        /// <summary>
        /// OnlineInstallation and OfflineInstallation each append one Machine for every call that
        /// passes validation, whether or not the install worked. The list is never cleared here, so
        /// it grows for the lifetime of the instance.
        /// </summary>
        public List<Machine> installedMachines;
        public MultiFunctionDeviceAPI()
        {
            installedMachines = new List<Machine>();
        }

        /// <summary>
        /// UpdateServerUrlOnly and OnlineInstallation write this flag. It holds the outcome of the
        /// last point where one of them set it. Neither method resets it when it starts.
        /// </summary>
        public bool applicationInstalled = false;
        /// <summary>
        /// OnlineInstallation sets this to false when it starts and to true only when the SMS page
        /// is locked. Its finally block reads the flag to decide whether a logout is still needed.
        /// </summary>
        private bool machineAlreadyLoggedIn = false;
        /// <summary>
        /// Opens a new browser on the license portal and fills in the access number. It picks the
        /// second option when one exists, goes to the next page and presses the issue button. It
        /// returns the open driver positioned after that click, and the caller must end it with
        /// SeleniumUtils.KillBrowser.
        /// </summary>
        private static IWebDriver WebAutoLicensePage()
        {
            IWebDriver driver = SeleniumUtils.SetupChromeBrowser(null, String.Empty);

            // This 6-second wait applies to the access-number field and to the issue button. If
            // either does not appear in time, a timeout exception goes to the caller.
            OpenQA.Selenium.Support.UI.WebDriverWait wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, TimeSpan.FromSeconds(6));

            // The portal address comes from the LicencePortalUrl app setting when it is present,
            // and from the built-in address otherwise.
            driver.Navigate().GoToUrl(System.Configuration.ConfigurationManager.AppSettings["LicencePortalUrl"] ?? "http://www.canon.com/lms/license/");

            wait.Until(x => x.FindElement(By.Id("text-field-license-access-number"))).SendKeys("XXXX-XXXX-XXXX-XXXX");

            // The radio buttons are found by a generated CSS class name. The second button is
            // clicked only when at least two exist, so with fewer the page keeps its default
            // choice.
            IReadOnlyCollection<IWebElement> buttons = driver.FindElements(OpenQA.Selenium.By.ClassName("radio-button_RadioBtn__37fKv"));

            if (buttons.Count >= 2)
            {
                buttons.ElementAt(1).Click();
            }



            driver.FindElement(By.Id("primary-button-next")).Click();

            driver.Manage().Window.Maximize();

            // A fixed 3-second pause after maximising gives the next page time to render before
            // the wait for the issue button starts.
            Thread.Sleep(3000);

            wait.Until(x => x.FindElement(By.Id("primary-button-issue"))).Click();

            return driver;
        }
        /// <summary>
        /// Reads serial numbers from a semicolon-separated CSV file. If any exist, it uploads that
        /// same file to the license portal, checks the page for validation messages, downloads the
        /// result and returns the zip path from licensePackaging. Other outcomes come back as a
        /// message string: an error text for a validation or download failure, the no-serials text
        /// for an empty file, or an exception's Message. The browser opened here is killed in the
        /// finally block on every exit path.
        /// </summary>
        public static string ProcessLicense(string csvPath)
        {
            IWebDriver driver = null;
            try
            {
                using (StreamReader reader = new StreamReader(csvPath))
                {
                    List<string> devicesSerialCollection = new List<string>();

                    while (!reader.EndOfStream)
                    {

                        var line = reader.ReadLine();
                        // Only the first field of each line is kept, in upper case. For example,
                        // "ab12;room 3" adds "AB12", while a blank line or one starting with ';'
                        // adds nothing.
                        var values = line.Split(';');
                        if (!string.IsNullOrEmpty(values[0]))
                            devicesSerialCollection.Add(values[0].ToUpper());

                    }
                    if (devicesSerialCollection != null)
                    {
                        // The collected serials are only counted. The portal receives the CSV file
                        // itself, not this list.
                        if (devicesSerialCollection.Count > 0)
                        {
                            // A browser is opened only once at least one serial has been found, so
                            // an empty file returns without touching the portal.
                            driver = WebAutoLicensePage();

                            OpenQA.Selenium.Support.UI.WebDriverWait wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, TimeSpan.FromSeconds(3));

                            // The choice of the second radio button is repeated on the page left
                            // open by WebAutoLicensePage. Again it is clicked only when two or
                            // more buttons exist.
                            IReadOnlyCollection<IWebElement> buttons = driver.FindElements(OpenQA.Selenium.By.ClassName("radio-button_RadioBtn__37fKv"));

                            if (buttons.Count >= 2)
                            {
                                buttons.ElementAt(1).Click();
                            }

                            // Calling SendKeys on the file input hands csvPath to the browser as
                            // the file to upload.
                            driver.FindElement(By.Name("file-field-file")).SendKeys(csvPath);

                            driver.FindElement(By.Id("primary-button-next")).Click();

                            wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, TimeSpan.FromSeconds(5));

                            var pageCheckError = OpenQA.Selenium.By.ClassName("inline-message_Msg__2SPab");

                            Boolean validationCheckCondition = false;

                            try
                            {
                                Thread.Sleep(3000);
                                // The script returns true when either of the first two
                                // inline-message elements is not marked aria-hidden="true", and
                                // the result is negated here. For example, hidden/hidden makes the
                                // script return false, so this becomes true and the download
                                // continues. Hidden/visible makes it true, so this becomes false
                                // and the CSV error is returned.
                                validationCheckCondition = ! (Boolean)((IJavaScriptExecutor)driver)
                                        .ExecuteScript(@"var popup = document.getElementsByClassName('inline-message_Msg__2SPab')[0];
                                                                    var popup2 = document.getElementsByClassName('inline-message_Msg__2SPab')[1];
                                                                    var div1IsHidden = popup.getAttribute('aria-hidden')
                                                                    var div2IsHidden = popup2.getAttribute('aria-hidden')
                                                        if(div1IsHidden === 'true' && div2IsHidden === 'true'){
                                                            return false;
                                                        }
                                                        else{
                                                            return true;
                                                        }");
                            }
                            catch (Exception e)
                            {
                                // If the script throws, for example because a message element is
                                // missing and getAttribute is called on undefined, the check
                                // counts as passed and the download step is attempted.
                                validationCheckCondition = true;
                            }

                            if (validationCheckCondition)
                            {
                                try
                                {
                                    // The fixed pauses of 6, 4 and 6 seconds frame the steps that
                                    // follow. The last pause comes before licensePackaging, which
                                    // takes the newest file in the Downloads folder as the
                                    // download.
                                    Thread.Sleep(6000);
                                    wait.Until(ExpectedConditions.ElementToBeClickable(By.Id("primary-button-next"))).Click();

                                    // The loading overlay has to disappear before the download
                                    // link is clicked. Any wait that runs past its 5-second limit
                                    // lands in the catch below.
                                    wait.Until(ExpectedConditions.InvisibilityOfElementLocated(By.ClassName("modal_Loading__1hAUR")));

                                    Thread.Sleep(4000);

                                    wait.Until(ExpectedConditions.ElementToBeClickable(By.ClassName("DownloadLink"))).Click();

                                    Thread.Sleep(6000);
                                    SeleniumUtils.KillBrowser(driver);
                                    return licensePackaging("ZipFile");
                                }
                                catch (Exception ie)
                                {
                                    // Any failure in the download sequence, including a timeout,
                                    // returns this message instead of throwing.
                                    return "Error : Encountered an issue while loading the file. Please try again ";
                                }
                            }
                            else
                            {
                                return "Error : An issue was encountered with the CSV provided or during the downloading process";
                            }
                        }
                        Console.WriteLine("No device serial numbers found in CSV");
                        return "No device serial numbers found in CSV";
                    }
                    Console.WriteLine("Something went wrong with the CSV reading process");
                    return "Something went wrong with the CSV reading process";
                }
            }
            catch (Exception e)
            {
                // Exceptions such as a missing CSV file or a WebDriver failure are printed to the
                // console. Their Message is then returned as-is, without the "Error : " prefix
                // used by the other failures.
                Console.WriteLine(e.Message);
                return e.Message;
            }
            finally
            {
                // This runs on every exit, including the returns above. Errors from KillBrowser
                // are swallowed so that they cannot replace the method's result.
                if (driver != null)
                {
                    try
                    {
                        SeleniumUtils.KillBrowser(driver);
                    }
                    catch (Exception ie)
                    {

                    }
                }

            }
        }
        /// <summary>
        /// Returns true when an element with id ulmDispacher becomes visible within the caller's
        /// wait; DetectAuthentication passes a 3-second wait. A timeout or any other exception
        /// leaves the result false.
        /// </summary>
        private bool IsUniveralLoginAuthentication(IWebDriver driver, AuthenticationMFPType MFPAuth, OpenQA.Selenium.Support.UI.WebDriverWait wait)
        {
            bool result = false;
            try
            {
                wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementIsVisible(OpenQA.Selenium.By.Id("ulmDispacher")));

                result = true;
            }
            catch (NoSuchElementException)
            {
            }
            catch (Exception error)
            {
                if (!String.IsNullOrEmpty(error.Message))
                {
                    result = false;
                }
            }


            return result;
        }

        /// <summary>
        /// Returns true when the first row header of the login table under loginContents has text,
        /// using a 3-second lookup. Any exception, including the element not being found, gives
        /// false. DetectAuthentication calls this only after isUserAdminAuthenticationlogin has
        /// returned false.
        /// </summary>
        private bool IsDepartmenLoginAuthentication(IWebDriver driver, AuthenticationMFPType MFPAuth, OpenQA.Selenium.Support.UI.WebDriverWait wait)
        {
            bool result = false;
            try
            {
                IWebElement xpath_departmentID_title = SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"loginContents\"]/div[1]/table/tbody/tr[1]/th", new TimeSpan(0, 0, 3));

                if (xpath_departmentID_title.Text.Length > 0)
                {
                    //Login Authentication
                    result = true;
                }
            }
            catch (NoSuchElementException nex)
            {
                if (!String.IsNullOrEmpty(nex.Message))
                {
                    result = false;
                }
            }
            catch (Exception error)
            {
                if (!String.IsNullOrEmpty(error.Message))
                {
                    result = false;
                }
            }
            return result;
        }

        /// <summary>
        /// Runs the same test as IsDepartmenLoginAuthentication, but on the third row header of the
        /// login table. Because DetectAuthentication asks this question first, a page whose first
        /// and third rows both have text is reported as UserAdminAuthentication.
        /// </summary>
        private bool isUserAdminAuthenticationlogin(IWebDriver driver, AuthenticationMFPType MFPAuth, OpenQA.Selenium.Support.UI.WebDriverWait wait)
        {
            bool result = false;
            try
            {
                IWebElement xpath_Login_title = SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"loginContents\"]/div[1]/table/tbody/tr[3]/th", new TimeSpan(0, 0, 3));

                if (xpath_Login_title.Text.Length > 0)
                {
                    //Login Authentication
                    result = true;
                }
            }
            catch (NoSuchElementException nex)
            {
                if (!String.IsNullOrEmpty(nex.Message))
                {
                    result = false;
                }
            }
            catch (Exception error)
            {
                if (!String.IsNullOrEmpty(error.Message))
                {
                    result = false;
                }
            }
            return result;
        }

        /// <summary>
        /// Loads the device home page, reads the visible text of the selected option in the
        /// Language select and logs it. An empty result means the select was not found or some step
        /// threw. OnlineInstallation and OfflineInstallation switch to English only when the result
        /// is not empty, and OfflineInstallation later passes the value back to
        /// AssignLanguageOnRemoteUI to restore it.
        /// </summary>
        public string GetAssignedLanguageOnRemoteUI(IWebDriver driver, TextBox txtLogger, string currentIP)
        {
            SelectElement language = null;
            string languageAssigned = "";
            try
            {
                driver.Navigate().GoToUrl(MultiFunctionDeviceAPI.protocol + "://" + currentIP + ":" + MultiFunctionDeviceAPI.port);

                // The select is looked up twice, each time with a 5-second limit. The first lookup
                // only tests that the select is present.
                if (SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"Language\"]", new TimeSpan(0, 0, 5)) != null)
                {
                    language = new SelectElement(SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"Language\"]", new TimeSpan(0, 0, 5)));

                    //Get Currently Selected Language
                    languageAssigned = language.SelectedOption.Text;

                    // txtLogger.Invoke runs the append on the thread that owns the TextBox. Every
                    // log line in this class uses the same pattern, so the methods can run away
                    // from the UI thread.
                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Language captured from MFP - " + languageAssigned + " .") + Environment.NewLine); }));
                }
            }
            catch (Exception ex)
            {
                languageAssigned = String.Empty;
            }

            return languageAssigned;
        }

        /// <summary>
        /// Picks lang by its visible option text in the Language select on the device home page,
        /// then clicks the link in languageSelectionModule. It returns true once that click
        /// succeeds, and false on any exception. lang must match the displayed text exactly, which
        /// is why the value that GetAssignedLanguageOnRemoteUI read can be passed back unchanged.
        /// </summary>
        public bool AssignLanguageOnRemoteUI(IWebDriver driver, string lang, string currentIP, TextBox txtLogger)
        {
            SelectElement language = null;
            bool result = false;
            try
            {
                driver.Navigate().GoToUrl(MultiFunctionDeviceAPI.protocol + "://" + currentIP + ":" + MultiFunctionDeviceAPI.port);

                if (SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"Language\"]", new TimeSpan(0, 0, 5)) != null)
                {
                    language = new SelectElement(SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"Language\"]", new TimeSpan(0, 0, 5)));

                    // SelectByText throws when no option has exactly this text. That exception
                    // ends in the catch below, and the method returns false.
                    language.SelectByText(lang);

                    SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"languageSelectionModule\"]/a", new TimeSpan(0, 0, 5)).Click();

                    result = true;

                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Language assigned to English.") + Environment.NewLine); }));
                }
            }
            catch (Exception ex)
            {
                result = false;
            }

            return result;
        }

        /// <summary>
        /// Opens a browser session through SetupChromeBrowser, loads the device home page and
        /// classifies the login form it shows. The checks run in order: universal login, then
        /// user-admin, then department ID, and otherwise NoAuthentication. The incoming wait is
        /// replaced with a 3-second one. Exceptions are rethrown, but the finally block first tries
        /// the link under authTools and then kills the browser.
        /// </summary>
        public AuthenticationMFPType DetectAuthentication(IWebDriver driver, string ip, OpenQA.Selenium.Support.UI.WebDriverWait wait = null, bool authOverrite = false, AuthenticationMFPType AuthType = AuthenticationMFPType.None)
        {
            // The driver that SetupChromeBrowser returns is the one navigated and killed here. The
            // caller's reference is not updated, because driver is passed by value.
            driver = SeleniumUtils.SetupChromeBrowser(driver, String.Empty);
            wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, TimeSpan.FromSeconds(3));

            driver.Navigate().GoToUrl(MultiFunctionDeviceAPI.protocol + "://" + ip + ":" + MultiFunctionDeviceAPI.port);
            try
            {

                // The order of these checks decides which type wins. For example, a page with text
                // in both the first and third row headers of the login table is reported as
                // UserAdminAuthentication, never as DepartmentIDAuthentication.
                if (this.IsUniveralLoginAuthentication(driver, AuthType, wait))
                {
                    //Universal Login Authentication
                    return AuthenticationMFPType.UniveralUniflowAuthentication;
                }
                else if (this.isUserAdminAuthenticationlogin(driver, AuthType, wait))
                {
                    //User Admin Login
                    return AuthenticationMFPType.UserAdminAuthentication;
                }
                else if (this.IsDepartmenLoginAuthentication(driver, AuthType, wait))
                {
                    //Department ID
                    return AuthenticationMFPType.DepartmentIDAuthentication;
                }
                else
                {
                    return AuthenticationMFPType.NoAuthentication;
                }
            }
            catch (UnhandledAlertException error)
            {
                // Both catches rethrow. The finally block below still runs first, so the browser
                // has already been killed when the exception reaches the caller.
                throw error;
            }
            catch (Exception error)
            {
                throw error;
            }
            finally
            {
                // Cleanup reloads the home page and clicks the span under authTools if it is found
                // within 3 seconds. Failures are ignored so that cleanup cannot mask the returned
                // type or the rethrown exception.
                try
                {
                    wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, TimeSpan.FromSeconds(3));

                    driver.Navigate().GoToUrl(MultiFunctionDeviceAPI.protocol + "://" + ip + ":" + MultiFunctionDeviceAPI.port);

                    IWebElement clickLog = SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"authTools\"]/p[2]/a/span", new TimeSpan(0, 0, 3));

                    if (clickLog != null)
                    {
                        clickLog.Click();
                    }
                }
                catch (Exception ex)
                {

                }
                finally
                {
                    // KillBrowser runs last, even when the cleanup navigation above failed. Its
                    // own errors are swallowed.
                    if (driver != null)
                    {
                        try
                        {
                            SeleniumUtils.KillBrowser(driver);
                        }
                        catch (Exception ex)
                        {

                        }
                    }

                }
            }
        }

        /// <summary>
        /// Logs in on the page already loaded in driver, using the form that matches AuthType. It
        /// returns the type it achieved, or None when the login failed or anything threw. After a
        /// successful universal or department login it moves on to /sms/rls/; a universal login
        /// goes to the home page instead when isScan2xInstalled is true. The user-admin branch
        /// returns before that navigation. Callers treat None as failure and any other value as a
        /// usable session.
        /// </summary>
        private AuthenticationMFPType AutoCheckLoginAuthentication(IWebDriver driver, string ip, string username, string password, bool isScan2xInstalled = false, OpenQA.Selenium.Support.UI.WebDriverWait wait = null, bool authOverrite = false, AuthenticationMFPType AuthType = AuthenticationMFPType.None)
        {
            // Types that need credentials also need a username. For example,
            // UserAdminAuthentication with an empty username returns None at once, without
            // touching the page. None and NoAuthentication skip this check.
            if (AuthType != AuthenticationMFPType.None && AuthType != AuthenticationMFPType.NoAuthentication && String.IsNullOrEmpty(username))
            {
                return AuthenticationMFPType.None;
            }

            AuthenticationMFPType authResult;
            try
            {
                // The universal login form uses inputUsername, inputPassword and
                // widgetProfileSubmit. Each lookup waits up to 3 seconds, and a missing field
                // sends control to the outer catch, which returns None.
                if (AuthType == AuthenticationMFPType.UniveralUniflowAuthentication)
                {

                    if (wait == null)
                    {
                        wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, new TimeSpan(0, 0, 3));
                    }


                    SeleniumUtils.GetElementById(driver, "inputUsername", new TimeSpan(0, 0, 3)).SendKeys(username);

                    SeleniumUtils.GetElementById(driver, "inputPassword", new TimeSpan(0, 0, 3)).SendKeys(password);

                    SeleniumUtils.GetElementById(driver, "widgetProfileSubmit", new TimeSpan(0, 0, 3)).Click();

                    try
                    {
                        // Success is judged by whether the failure heading is absent. If the
                        // heading exists and has text, the login failed. If the lookup throws
                        // because no heading is found, the login counts as successful.
                        IWebElement xpath_error_mfpLoginFailed = SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"maincontainer\"]/div[2]/div/h2/font", new TimeSpan(0, 0, 3));
                        if (xpath_error_mfpLoginFailed.Text.Length > 0)
                        {
                            //Username or password was incorrect or Login Failed Inner Text
                            authResult = AuthenticationMFPType.None;
                        }
                        else
                        {
                            //Succesfully logged into the device
                            authResult = AuthenticationMFPType.UniveralUniflowAuthentication;
                        }

                    }
                    catch (Exception error)
                    {
                        authResult = AuthenticationMFPType.UniveralUniflowAuthentication;
                    }
                }

                else if (AuthType == AuthenticationMFPType.UserAdminAuthentication)
                {
                    try
                    {

                        if (wait == null)
                        {
                            wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, new TimeSpan(0, 0, 3));
                        }

                        // The user-admin form is filled through the USERNAME and PASSWORD_T fields
                        // and submitted with the element named LoginButton.
                        SeleniumUtils.GetElementById(driver, "USERNAME", new TimeSpan(0, 0, 3)).SendKeys(username);

                        SeleniumUtils.GetElementById(driver, "PASSWORD_T", new TimeSpan(0, 0, 3)).SendKeys(password);

                        SeleniumUtils.GetElementByName(driver, "LoginButton", new TimeSpan(0, 0, 3)).Click();
                        String alertText = String.Empty;

                        try
                        {
                            // A rejected login is detected by an open JavaScript alert. When no
                            // alert is open, switching to one throws, the exception is ignored,
                            // alertText stays empty, and the login counts as successful. Any alert
                            // text at all gives None.
                            alertText = driver.SwitchTo().Alert().Text;
                        }
                        catch (Exception ex)
                        {
                            //Ignore
                        }

                        if (alertText.Length > 0)
                        {
                            authResult = AuthenticationMFPType.None;
                        }
                        else
                        {
                            authResult = AuthenticationMFPType.UserAdminAuthentication;
                        }
                    }
                    catch (UnhandledAlertException errorAlert)
                    {
                        // When the alert shows up earlier as UnhandledAlertException, it is
                        // accepted so that the page can be used again, and the login is reported
                        // as failed.
                        driver.SwitchTo().Alert().Accept();
                        authResult = AuthenticationMFPType.None;
                    }
                    catch (Exception e)
                    {
                        authResult = AuthenticationMFPType.None;
                    }

                    // This return skips the navigation step below. After a user-admin login, the
                    // driver stays on whatever page the login produced.
                    return authResult;
                }

                else if (AuthType == AuthenticationMFPType.DepartmentIDAuthentication)
                {
                    if (wait == null)
                    {
                        wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, new TimeSpan(0, 0, 3));
                    }

                    // Department ID login types the username argument into deptid and the password
                    // into password, then clicks the fieldset input under loginContents.
                    SeleniumUtils.GetElementById(driver, "deptid", new TimeSpan(0, 0, 3)).SendKeys(username);

                    SeleniumUtils.GetElementById(driver, "password", new TimeSpan(0, 0, 3)).SendKeys(password);

                    SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"loginContents\"]/div[3]/fieldset/input", new TimeSpan(0, 0, 3)).Click();
                    // No failure check follows the click. Any department login that does not throw
                    // is therefore reported as successful.
                    authResult = AuthenticationMFPType.DepartmentIDAuthentication;

                }
                else
                {
                    // This branch is reached for None, NoAuthentication and any other value that
                    // got past the username check. For example, AuthType None returns
                    // NoAuthentication, which callers treat as a usable session rather than a
                    // failure.
                    authResult = AuthenticationMFPType.NoAuthentication;
                }



                // Navigation after login: a universal login with isScan2xInstalled goes back to
                // the home page, and the other successful types go to /sms/rls/. NoAuthentication
                // and None stay on the current page.
                if (authResult == AuthenticationMFPType.UniveralUniflowAuthentication && isScan2xInstalled != false)
                {
                    driver.Navigate().GoToUrl(MultiFunctionDeviceAPI.protocol + "://" + ip + ":" + MultiFunctionDeviceAPI.port);
                }
                else
                {
                    switch (authResult)
                    {
                        case AuthenticationMFPType.NoAuthentication:
                        case AuthenticationMFPType.None:
                            break;
                        default:
                            driver.Navigate().GoToUrl(MultiFunctionDeviceAPI.protocol + "://" + ip + ":" + MultiFunctionDeviceAPI.port + "/sms/rls/");
                            break;
                    }


                }

                return authResult;
            }
            catch (UnhandledAlertException errorAlert)
            {
                // Both catches turn exceptions from the form lookups and clicks into None, so the
                // login attempt is reported as a failure rather than thrown to callers.
                authResult = AuthenticationMFPType.None;
            }
            catch (Exception e)
            {
                authResult = AuthenticationMFPType.None;
            }

            return authResult;
        }

        /// <summary>
        /// Loads /ConfigScan2X and returns the trimmed value attribute of the unitId input. It
        /// returns an empty string when the field is missing, blank, or any step throws, and it
        /// logs each outcome. Callers read the ID before an install or server-URL update and pass
        /// it to SetupScan2xJavaApplicationPortal, which writes it back into the same field.
        /// </summary>
        private string GetExistingUnitId(IWebDriver drv, string IPAddress, TextBox txtLogger)
        {
            try
            {
                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Checking existing Unit ID for - {0}.", IPAddress) + Environment.NewLine); }));

                drv.Navigate().GoToUrl($"{protocol}://{IPAddress}:{port}/ConfigScan2X");

                IWebElement unitIdElement = SeleniumUtils.GetElementById(drv, "unitId", new TimeSpan(0, 0, 5));

                if (unitIdElement != null)
                {
                    // For example, a value of "  A12  " is returned as "A12", while a value made
                    // only of spaces counts as empty and falls through to the empty return.
                    string unitId = unitIdElement.GetAttribute("value");

                    if (!String.IsNullOrWhiteSpace(unitId))
                    {
                        unitId = unitId.Trim();

                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Existing Unit ID captured for - {0}. Unit ID: {1}", IPAddress, unitId) + Environment.NewLine); }));

                        return unitId;
                    }
                    else
                    {
                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Existing Unit ID is empty for - {0}.", IPAddress) + Environment.NewLine); }));
                    }
                }
                else
                {
                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Unit ID field was not found for - {0}.", IPAddress) + Environment.NewLine); }));
                }
            }
            catch (Exception ex)
            {
                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Could not capture existing Unit ID for - {0}. Reason: {1}", IPAddress, ex.Message) + Environment.NewLine); }));
            }

            return String.Empty;
        }

        /// <summary>
        /// Opens the application's configuration page on the device and switches it to edit mode.
        /// With Scan2xOnline it selects the cloud connection and sets the server address and
        /// AuthKey; otherwise it selects the local server and sets only the address. It writes
        /// existingUnitId back when one is given, then saves. It returns true when no alert-danger
        /// element appears after saving, and false when one does or the check throws. The steps
        /// between the navigation and the save have no try block, so a missing element there throws
        /// to the caller.
        /// </summary>
        public bool SetupScan2xJavaApplicationPortal(IWebDriver drv, string IPAddress, string serverAddress, string AuthKey, bool Scan2xOnline, TextBox txtLogger, string existingUnitId = "")
        {
            OpenQA.Selenium.Support.UI.WebDriverWait wait = new OpenQA.Selenium.Support.UI.WebDriverWait(drv, TimeSpan.FromSeconds(3));


            bool resultValue = false;
            try
            {

                // First attempt: click the "To Portal" span on the home page within 3 seconds. If
                // the click works, the portal has been reached.
                drv.Navigate().GoToUrl(protocol + "://" + IPAddress + ":" + port);
                SeleniumUtils.GetElementByText(drv, "span", "To Portal", new TimeSpan(0, 0, 3)).Click();
                resultValue = true;
            }
            catch (OpenQA.Selenium.NoSuchElementException)
            {
                resultValue = false;
            }
            catch (Exception e)
            {
                resultValue = false;
            }

            // If that failed, the page may already be the portal. It is recognised by the "Device
            // Basic Information" heading.
            if (!resultValue)
            {
                try
                {
                    if (SeleniumUtils.GetElementByText(drv, "h4", "Device Basic Information", new TimeSpan(0, 0, 3)).Text.Contains("Device Basic Information"))
                    {
                        resultValue = true;
                    }
                    else
                    {
                        resultValue = false;
                    }
                }
                catch (Exception e)
                {
                    resultValue = false;
                }
            }

            // Only when neither check passed is the configuration page opened directly by its URL.
            if (!resultValue)
            {
                drv.Navigate().GoToUrl(protocol + "://" + IPAddress + ":" + port + "/ConfigScan2X");
            }


            Thread.Sleep(1000);
            drv.Manage().Window.Maximize();

            try
            {

                // Clicking the configuration menu entry is best effort. If it fails, the flow
                // continues straight to the edit link.
                SeleniumUtils.GetElementByText(drv, "span", "Scan2X Configuration", new TimeSpan(0, 0, 5)).Click();
            }
            catch (Exception ieadded)
            {

            }


            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Navigated to Scan2x MFP Application.") + Environment.NewLine); }));

            Thread.Sleep(1000);
            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Setting Scan2x Configuration settings.") + Environment.NewLine); }));
            // The edit link is found by an onclick attribute that contains configure.edit. After
            // this click, connectionType1 is awaited for up to 3 seconds, while connectionType2 is
            // read directly, so it must be present by the time the first one appears.
            SeleniumUtils.GetElementByXPath(drv, "//a[contains(@onclick, 'configure.edit')]", new TimeSpan(0, 0, 5)).Click();
            IWebElement xpath_ServerConfigRadioButton = wait.Until((d) => d.FindElement(By.Id("connectionType1")));
            IWebElement xpath_CloudConfigRadioButton = drv.FindElement(By.Id("connectionType2"));

            IWebElement xpath_serverURL = SeleniumUtils.GetElementByName(drv, "server", new TimeSpan(0, 0, 3));

            // Online: the cloud radio button is chosen, then the server and AuthKey fields are
            // cleared and filled. Otherwise the server radio button is chosen and only the server
            // field is replaced; the AuthKey field is left as it was.
            if (Scan2xOnline)
            {
                xpath_CloudConfigRadioButton.Click();
                //Set configuration details for online enviroment
                IWebElement xpath_AuthKey = SeleniumUtils.GetElementByName(drv, "authKey", new TimeSpan(0, 0, 3));

                xpath_serverURL.Clear();
                xpath_AuthKey.Clear();

                xpath_serverURL.SendKeys(serverAddress);
                xpath_AuthKey.SendKeys(AuthKey);
            }
            else
            {
                xpath_ServerConfigRadioButton.Click();
                //Set configuration details for local enviroment
                xpath_serverURL.Clear();
                xpath_serverURL.SendKeys(serverAddress);
            }

            // The Unit ID is written only when existingUnitId is not blank and the unitId field is
            // found. Otherwise the form keeps whatever ID it already shows.
            if (!String.IsNullOrWhiteSpace(existingUnitId))
            {
                IWebElement unitIdField = SeleniumUtils.GetElementById(drv, "unitId", new TimeSpan(0, 0, 3));

                if (unitIdField != null)
                {
                    unitIdField.Clear();
                    unitIdField.SendKeys(existingUnitId);

                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Existing Unit ID restored for - {0}.", IPAddress) + Environment.NewLine); }));
                }
            }

            // The implicit-wait and page-load timeouts are set to one hour before the save click.
            // This method does not restore them, so later lookups on this driver run with these
            // values.
            drv.Manage().Timeouts().ImplicitWait = new TimeSpan(1, 0, 0);
            drv.Manage().Timeouts().PageLoad = new TimeSpan(1, 0, 0);

            SeleniumUtils.GetElementById(drv, "btnSave", new TimeSpan(0, 0, 3)).Click();

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Saving Scan2x MFP Application settings.") + Environment.NewLine); }));

            Thread.Sleep(1000);

            wait = new OpenQA.Selenium.Support.UI.WebDriverWait(drv, TimeSpan.FromSeconds(5));

            var checkError = OpenQA.Selenium.By.ClassName("alert-danger");


            try
            {
                Thread.Sleep(3000);
                // The script returns true when at least one element with class alert-danger
                // exists. Because of the negation, the success branch runs only when no such
                // element is present after the 1-second and 3-second pauses.
                if (!(Boolean)((IJavaScriptExecutor)drv)
                                        .ExecuteScript(@"var popup = document.getElementsByClassName('alert-danger')[0];
                                                        if(popup){
                                                            return true;
                                                        }
                                                        else{
                                                            return false;
                                                        }"))
                {

                    // Waits up to 30 minutes for the countdown element. Once it is found, an
                    // 11-second pause comes before the return to the home page. True is returned
                    // whether or not the element was found, as long as the lookup does not throw.
                    if (SeleniumUtils.GetElementById(drv, "countdown", new TimeSpan(0, 30, 0)) != null)
                    {
                        Thread.Sleep(11000);
                        drv.Navigate().GoToUrl(protocol + "://" + IPAddress + ":" + port);
                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Installation complete for - {0}.", IPAddress) + Environment.NewLine); }));
                    }

                    return true;
                }
                else
                {
                    drv.Navigate().GoToUrl(protocol + "://" + IPAddress + ":" + port);
                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - ERROR - Scan2x MFP Application - Configuration Of Environment Issues on - {0}.", IPAddress) + Environment.NewLine); }));
                    return false;
                }

            }
            catch (Exception exc)
            {
                // Any exception while checking, including one from the script or the cast, sends
                // the browser back to the home page, logs an environment error and returns false.
                drv.Navigate().GoToUrl(protocol + "://" + IPAddress + ":" + port);
                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - ERROR - Scan2x MFP Application - Configuration Of Environment Issues on - {0}.", IPAddress) + Environment.NewLine); }));
                return false;
            }




        }




        /// <summary>
        /// Reaches the device portal the same way SetupScan2xJavaApplicationPortal does, but its
        /// fallback reloads the home page. It then opens the application settings, sets two display
        /// labels, sets the top page URL to webClientIP, saves and logs out. Failures after the
        /// navigation step propagate to the caller. When the logout works, the driver is closed and
        /// disposed, and the caller cannot use it again.
        /// </summary>
        public void AssignClientWebAddress(IWebDriver drv, string IPAddress, string webClientIP, bool Scan2xOnline, TextBox txtLogger)
        {
            OpenQA.Selenium.Support.UI.WebDriverWait wait = new OpenQA.Selenium.Support.UI.WebDriverWait(drv, TimeSpan.FromSeconds(3));
            bool resultValue = false;
            try
            {

                drv.Navigate().GoToUrl(protocol + "://" + IPAddress + ":" + port);
                SeleniumUtils.GetElementByText(drv, "span", "To Portal", new TimeSpan(0, 0, 3)).Click();
                resultValue = true;
            }
            catch (OpenQA.Selenium.NoSuchElementException)
            {
                resultValue = false;
            }
            catch (Exception e)
            {
                resultValue = false;
            }

            if (!resultValue)
            {
                try
                {
                    if (SeleniumUtils.GetElementByText(drv, "h4", "Device Basic Information", new TimeSpan(0, 0, 3)).Text.Contains("Device Basic Information"))
                    {
                        resultValue = true;
                    }
                    else
                    {
                        resultValue = false;
                    }
                }
                catch (Exception e)
                {
                    resultValue = false;
                }
            }

            // Here the fallback is the home page itself, not a separate configuration URL. The
            // following click on the "Scan2x" span is therefore what has to open the settings.
            if (!resultValue)
            {
                drv.Navigate().GoToUrl(protocol + "://" + IPAddress + ":" + port);
            }

            Thread.Sleep(1000);
            drv.Manage().Window.Maximize();

            try
            {
                SeleniumUtils.GetElementByText(drv, "span", "Scan2x", new TimeSpan(0, 0, 5)).Click();
            }
            catch (Exception ieadded)
            {

            }


            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Navigated to Scan2x MFP Application.") + Environment.NewLine); }));

            Thread.Sleep(1000);

            IWebElement xpath_firstLine = SeleniumUtils.GetElementByName(drv, "firstLine", new TimeSpan(0, 0, 5));
            IWebElement xpath_secondLine = SeleniumUtils.GetElementByName(drv, "secondLine", new TimeSpan(0, 0, 5));

            if (xpath_firstLine != null && xpath_secondLine != null)
            {

                // The labels depend only on webClientIP, compared case-insensitively. A value
                // containing "s2x" anywhere, for example in upper case within its host name, gets
                // the first pair of labels; any other value gets the "Process"/"Automation" pair.
                // Both labels are skipped when either field is missing.
                if (webClientIP.ToLower().Contains("s2x"))
                {
                    xpath_firstLine.Clear();
                    xpath_firstLine.SendKeys("Scan2x");
                    xpath_secondLine.Clear();
                    xpath_secondLine.SendKeys("Online");
                }
                else
                {
                    xpath_firstLine.Clear();
                    xpath_firstLine.SendKeys("Process");
                    xpath_secondLine.Clear();
                    xpath_secondLine.SendKeys("Automation");
                }
            }
            IWebElement xpath_topURL = SeleniumUtils.GetElementByName(drv, "topPageUrl", new TimeSpan(0, 0, 3));
            IWebElement xpath_scan2xSaveSettings = SeleniumUtils.GetElementByValue(drv, "Settings", new TimeSpan(0, 0, 3));

            // The top page URL is cleared first only when it already holds a value. In both cases
            // webClientIP ends up typed into it.
            if (!String.IsNullOrEmpty(xpath_topURL.GetAttribute("value")))
            {
                xpath_topURL.Clear();
                xpath_topURL.SendKeys(webClientIP);
            }
            else
            {
                xpath_topURL.SendKeys(webClientIP);
            }

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Setting client URL to Scan2x Application.") + Environment.NewLine); }));

            xpath_scan2xSaveSettings.Click();

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Saving Scan2x MFP Application settings.") + Environment.NewLine); }));

            Thread.Sleep(1000);

            drv.Navigate().GoToUrl(protocol + "://" + IPAddress + ":" + port);

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Installation complete for - {0}.", IPAddress) + Environment.NewLine); }));

            try
            {
                // Logging out, closing and disposing share one try block. If the Log Out span is
                // not found, the driver is neither closed nor disposed here. Setting drv to null
                // changes only the local parameter, not the caller's variable.
                SeleniumUtils.GetElementByText(drv, "span", "Log Out", new TimeSpan(0, 0, 3)).Click();

                if (drv != null)
                {
                    drv.Close();
                    drv.Dispose();
                    drv = null;
                }
            }
            catch
            { 
                
            }
        }





        /// <summary>
        /// Installs the device application through the SMS install page. It uploads the given jar
        /// and license, confirms, handles the warning or error page, agrees to the EULA (skipped in
        /// devMode) and waits up to 20 minutes for the management page. With setupTimeZoneSettings
        /// it also sets the clock and time zone, runs SetupScan2xJavaApplicationPortal and returns
        /// "complete" or an error based on that; otherwise it returns "complete". Bad input returns
        /// an "Error" text, while missing elements throw. It expects driver to be logged in
        /// already.
        /// </summary>
        public string InstallScan2xMFPApplication(string applicationPath, string licensePath, string ip, string webClientIPUrl, string AuthKey, IWebDriver driver, OpenQA.Selenium.Support.UI.WebDriverWait wait, AuthenticationMFPType authType, string timezoneValue, string username, string password, TextBox txtLogger, bool Scan2xOnlineValue, bool setupTimeZoneSettings = false, bool devMode = false)
        {
            // In devMode, missing paths are allowed and set to empty strings, which skips the
            // matching upload below. Outside devMode both paths are required.
            if (devMode)
            {
                if (String.IsNullOrEmpty(applicationPath))
                {
                    applicationPath = String.Empty;
                }

                if (String.IsNullOrEmpty(licensePath))
                {
                    licensePath = String.Empty;
                }
            }
            else
            {
                if (String.IsNullOrEmpty(applicationPath) || String.IsNullOrEmpty(licensePath))
                {
                    return "Error -  Application Path and License Path are both required for the installation, Please make sure that you have provided both the application and license path to continue with the installation.";
                }
            }

            // A null driver is reported as the "Code - 02" error instead of causing an exception
            // further down.
            if (driver == null)
            {
                return "Error - Something went wrong with the installation (Code - 02)";
            }

            // The Unit ID is read before installing, because the portal setup at the end writes it
            // back. An empty result means no ID is restored.
            string existingUnitId = GetExistingUnitId(driver, ip, txtLogger);

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Unit ID preserved before installation for - {0}. Unit ID: {1}", ip, String.IsNullOrWhiteSpace(existingUnitId) ? "Not Found" : existingUnitId) + Environment.NewLine); }));
            // The SMS page lives at /sms/rls. The install link must appear there within 5 seconds,
            // or the exception goes to the caller.
            driver.Navigate().GoToUrl($"{protocol}://{ip}:{port}/sms/rls");

            wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, new TimeSpan(0, 0, 5));

            driver.Manage().Window.Maximize();

            SeleniumUtils.GetElementByText(driver, "a", "Install MEAP Application", new TimeSpan(0, 0, 5)).Click();

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Navigating to installation page.") + Environment.NewLine); }));

            IWebElement xpath_ApplicationBrowse = SeleniumUtils.GetElementById(driver, "file", new TimeSpan(0, 0, 3));
            IWebElement xpath_LicenseBrowse = SeleniumUtils.GetElementById(driver, "license", new TimeSpan(0, 0, 3));
            IWebElement xpath_InstallButton = SeleniumUtils.GetElementById(driver, "smsui_id_appInstall_btn_install", new TimeSpan(0, 0, 3));


            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Uploading license and jar files.") + Environment.NewLine); }));

            // An empty path skips its upload. This can only happen in devMode, because the checks
            // above reject empty paths otherwise.
            if (!String.IsNullOrEmpty(applicationPath))
            {
                xpath_ApplicationBrowse.SendKeys(applicationPath);  //ApplicationPath
            }

            if (!String.IsNullOrEmpty(licensePath))
            {
                xpath_LicenseBrowse.SendKeys(licensePath);  //LicensePath
            }

            xpath_InstallButton.Click();

            // The first confirmation button must appear within 3 seconds after Install is clicked.
            SeleniumUtils.GetElementById(driver, "smsui_id_confirm_btn_0", new TimeSpan(0, 0, 3)).Click();

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Confirmation of license file.") + Environment.NewLine); }));

            IWebElement xpath_acceptLicense = null;
            IWebElement backConfirmationButton = null;

            try
            {
                wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, new TimeSpan(0, 0, 60));

                // The warning's OK button is given up to 20 seconds. If it does not appear, an
                // error page is detected by its back button and logged, and the flow continues
                // either way.
                SeleniumUtils.GetElementById(driver, "smsui_id_appWarning_btn_ok", new TimeSpan(0, 0, 20)).Click();
            }
            catch (Exception erroaccep)
            {
                try
                {
                    backConfirmationButton = SeleniumUtils.GetElementById(driver, "smsui_id_error_btn_back", new TimeSpan(0, 0, 5));
                }
                catch
                {

                }


                if (backConfirmationButton != null)
                {
                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Error found after install.") + Environment.NewLine); }));
                    SeleniumUtils.GetElementById(driver, "smsui_id_error_btn_back_new", new TimeSpan(0, 0, 5));

                }
            }





            try
            {
                if (xpath_acceptLicense != null) { return ""; }


            }
            catch (Exception ie)
            {
                //Ignore
            }

            // The EULA agree button is clicked only outside devMode. OfflineInstallation calls
            // this method with devMode true, so its installs skip this click.
            if (!devMode)
            {
                SeleniumUtils.GetElementById(driver, "smsui_id_eula_btn_agree", new TimeSpan(0, 0, 3)).Click();
                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Confirmation of terms and conditions.") + Environment.NewLine); }));
            }


            //Wait More for MFPs that take additional time during install.
            IWebElement xpath_success_meapAppManagement_title = SeleniumUtils.GetElementById(driver, "smsui_id_meapAppMng_text_pageName", new TimeSpan(0, 20, 0));

            //Log out of mfp from Admin credential Login
            if (authType != AuthenticationMFPType.UniveralUniflowAuthentication)
            {
                // Only department-ID sessions are logged out here, and failures are ignored.
                // Universal and user-admin sessions stay logged in.
                if (authType == AuthenticationMFPType.DepartmentIDAuthentication)
                {
                    try
                    {
                        SeleniumUtils.GetElementById(driver, "smsui_id_common_header_link_logout", new TimeSpan(0, 0, 3)).Click();
                    }
                    catch (Exception e)
                    {

                    }
                }
            }

            // Clock setup starts from the home page. For universal login, the
            // Settings/Registration span is taken as the sign of a live session; when it is
            // missing, AutoCheckLoginAuthentication logs in again with isScan2xInstalled true,
            // which leaves the browser on the home page.
            if (setupTimeZoneSettings)
            {
                driver.Navigate().GoToUrl($"{protocol}://{ip}:{port}");


                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Starting setup of date and time settings.") + Environment.NewLine); }));


                //Navigate to the settings section of that mfp
                if (authType == AuthenticationMFPType.UniveralUniflowAuthentication)
                {
                    if (SeleniumUtils.GetElementByText(driver, "span", "Settings/Registration", new TimeSpan(0, 0, 5)) == null)
                    {
                        AutoCheckLoginAuthentication(driver, ip, username, password, true, wait, false, AuthenticationMFPType.UniveralUniflowAuthentication);
                    }
                }

                Thread.Sleep(1000);

                // Each menu level is found by a fixed XPath and checked by its text before it is
                // clicked: "Settings", then "Timer", then "Date/Time". If any text does not match,
                // the clock and portal setup are skipped and the final "complete" is returned.
                IWebElement xpath_settingsMenu = SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"navStandard\"]/ul/li[2]/a/span", new TimeSpan(0, 0, 5));

                if (xpath_settingsMenu.Text.Contains("Settings"))
                {
                    xpath_settingsMenu.Click();
                    Thread.Sleep(1000);

                    IWebElement xpath_timerMenu = SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"navigation\"]/ul[1]/li/ul/li[2]/a", new TimeSpan(0, 0, 5));

                    if (xpath_timerMenu.Text.Contains("Timer"))
                    {
                        //Click Timer
                        xpath_timerMenu.Click();
                        Thread.Sleep(1000);

                        IWebElement xpath_dateTimeMenu = SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"contents\"]/div[3]/div/ul/li[1]/a", new TimeSpan(0, 0, 5));

                        if (xpath_dateTimeMenu.Text.Contains("Date/Time"))
                        {
                            //if we are here that means that timer is visible
                            //click date time

                            xpath_dateTimeMenu.Click();
                            //if we are here we see our time zone value 
                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Setting up values for date and time.") + Environment.NewLine); }));

                            //Set Time Date

                            IWebElement xpath_dateMonth = SeleniumUtils.GetElementById(driver, "SYS_DATE_m", new TimeSpan(0, 0, 3));
                            IWebElement xpath_dateDay = SeleniumUtils.GetElementById(driver, "SYS_DATE_d", new TimeSpan(0, 0, 3));
                            IWebElement xpath_dateYear = SeleniumUtils.GetElementById(driver, "SYS_DATE_y", new TimeSpan(0, 0, 3));

                            IWebElement xpath_timeHour = SeleniumUtils.GetElementById(driver, "SYS_TIME_h", new TimeSpan(0, 0, 3));
                            IWebElement xpath_timeMin = SeleniumUtils.GetElementById(driver, "SYS_TIME_m", new TimeSpan(0, 0, 3));



                            IWebElement xpath_summerTime = SeleniumUtils.GetElementById(driver, "SUMMER_TIME", new TimeSpan(0, 0, 3));

                            //Time Zone Value

                            SelectElement xpath_timeZoneValue = null;

                            try
                            {
                                // The zone select has the id TIME_ZONE on some pages and
                                // TZ_CITY_NAME on others, and the XPath union accepts either. If
                                // neither is found, the catch leaves the variable null.
                                xpath_timeZoneValue = new SelectElement(SeleniumUtils.GetElementByXPath(driver, "//select[@id=\"TIME_ZONE\"] | //select[@id=\"TZ_CITY_NAME\"]", new TimeSpan(0, 0, 3)));
                            }
                            catch (Exception e)
                            {
                                //Ignore
                            }

                            //make sure gmt is in the right format
                            timezoneValue.Replace("GMT", "UTC");

                            //this is the regex for the difference like -09:30 or -07
                            string timeZoneDifferenceRegexPattern = @"(?<=\+)(.*?)(?=\:)";

                            // The pattern captures the text between a '+' and the next ':'. For
                            // example, it gives "5" from "UTC+5:30 ..." and "05" from "UTC+05:00
                            // ...". Offsets after a '-' are not matched, so they are never padded.
                            Regex timeZoneDifferenceRegex = new Regex(timeZoneDifferenceRegexPattern);

                            //List of options found
                            List<IWebElement> timezoneOptions = xpath_timeZoneValue.Options.ToList();

                            // time is the local clock, used below to work out the current offset.
                            // The date and time fields themselves are filled from utcTime.
                            DateTime time = DateTime.Now;              // Use current time
                            DateTime utcTime = DateTime.UtcNow;
                            TimeZoneInfo localTimeZone = TimeZoneInfo.Local;

                            //Setting date instance
                            xpath_dateMonth.SendKeys(utcTime.Month.ToString());
                            xpath_dateDay.SendKeys(utcTime.Day.ToString());
                            xpath_dateYear.SendKeys(utcTime.Year.ToString());

                            xpath_timeHour.SendKeys(utcTime.Hour.ToString());
                            xpath_timeMin.SendKeys(utcTime.Minute.ToString());

                            DateTimeOffset localTimeWithOffset;

                            // Without summer time, the zone is matched against the machine's
                            // current offset, which includes any daylight saving in effect. With
                            // summer time selected, it is matched against the standard
                            // BaseUtcOffset instead.
                            if (!xpath_summerTime.Selected)
                            {
                                //Summer time is not selected, the offset is worked out from the local time.
                                localTimeWithOffset = time.ToUniversalTime();

                                DateTime utcOffsetTime = localTimeWithOffset.DateTime;

                                TimeSpan delta = time.Subtract(utcOffsetTime);

                                // delta is local time minus UTC, for example 02:00:00 or
                                // -05:00:00. The local time is given delta as its offset, so with
                                // the default format the string ends in that offset.
                                localTimeWithOffset = new DateTimeOffset(time.Ticks, delta);

                                // Example: with local time two hours ahead of UTC, delta is
                                // 02:00:00, the default ToString ends in "+02:00", and
                                // timezoneOffsetValue becomes "UTC+02:00". With local time five
                                // hours behind UTC, it becomes "UTC-05:00".
                                string timezoneOffsetValue = String.Format("UTC{0}", localTimeWithOffset.ToString().Substring(localTimeWithOffset.ToString().Length - 6));

                                //Loop through all the options.
                                foreach (IWebElement item in xpath_timeZoneValue.Options)
                                {
                                    //Gets timezone difference from the option value in format of (+05,+05:00,+09:30, +07)
                                    Match foundResultMatch = timeZoneDifferenceRegex.Match(item.Text);

                                    //Store the option text
                                    string optionText = item.Text;

                                    if (foundResultMatch.Success)
                                    {
                                        // A one-character hour is padded by inserting '0' at index
                                        // 4, which suits option text that begins with "UTC+". For
                                        // example, "UTC+5:30" becomes "UTC+05:30". A two-character
                                        // match such as "05" is left unchanged.
                                        if (foundResultMatch.Value.Length == 1)
                                        {
                                            optionText = optionText.Insert(4, "0");
                                        }
                                    }

                                    // The whole option text, after padding, must be contained in
                                    // the computed string. Only an option whose entire text is
                                    // part of, for example, "UTC+02:00" can match. The first such
                                    // option is selected and the loop stops; if none matches, the
                                    // select keeps its current value.
                                    if (timezoneOffsetValue.Contains(optionText))
                                    {
                                        xpath_timeZoneValue.SelectByText(item.Text);
                                        break;
                                    }
                                }
                            }
                            else
                            {
                                //Summer Time Is Detected and we get local time zone value and set that value also.
                                // The local standard offset, e.g. "UTC+01:00" (only Windows' DisplayName starts with it).
                                string localTimezoneValue = "UTC" + (localTimeZone.BaseUtcOffset < TimeSpan.Zero ? "-" : "+") + localTimeZone.BaseUtcOffset.ToString(@"hh\:mm");

                                //Loop through all the options.
                                foreach (IWebElement item in xpath_timeZoneValue.Options)
                                {
                                    //Gets timezone difference from the option value in format of (+05,+05:00,+09:30, +07)
                                    Match foundResultMatch = timeZoneDifferenceRegex.Match(item.Text);

                                    //Store the option text
                                    string optionText = item.Text;

                                    if (foundResultMatch.Success)
                                    {
                                        if (foundResultMatch.Value.Length == 1)
                                        {
                                            optionText = optionText.Insert(4, "0");
                                        }
                                    }

                                    // Same padding and containment rule as in the branch above,
                                    // but against the standard offset. For example, a
                                    // BaseUtcOffset of -05:00 gives "UTC-05:00".
                                    if (localTimezoneValue.Contains(optionText))
                                    {
                                        xpath_timeZoneValue.SelectByText(item.Text);
                                        break;
                                    }
                                }
                            }

                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Saving date and time settings.") + Environment.NewLine); }));

                            // The first input in the fieldset under contents/div[4] saves the date
                            // and time. It is clicked before the portal setup begins.
                            SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"contents\"]/div[4]/fieldset/input[1]", new TimeSpan(0, 0, 3)).Click();

                            // webClientIPUrl is passed as the server address, and the Unit ID read
                            // at the start is restored. The result decides between "complete" and
                            // the environment error.
                            if (this.SetupScan2xJavaApplicationPortal(driver, ip, webClientIPUrl, AuthKey, Scan2xOnlineValue, txtLogger, existingUnitId) == true)
                            {
                                return "complete";
                            }
                            else
                            {
                                return "Error - Issue Encountered while setting up the environment";
                            }



                        }
                    }

                }

            }

            xpath_success_meapAppManagement_title.Text.Contains("MEAP Application Management");

            return "complete";
        }

        /// <summary>
        /// Installs an application and license through the device's SMS install page. It returns an
        /// error only when both paths are empty; when only one path is given, only that file is
        /// uploaded. If the install link is missing, it first attempts an SMS login. The incoming
        /// wait is replaced. After that, missing elements throw to the caller, and reaching the end
        /// returns "complete".
        /// </summary>
        public string InstallServiceProviderApplication(string applicationPath, string licensePath, string ip, IWebDriver driver, OpenQA.Selenium.Support.UI.WebDriverWait wait, AuthenticationMFPType authValue, TextBox txtLogger)
        {
            if (String.IsNullOrEmpty(applicationPath) && String.IsNullOrEmpty(licensePath))
            {
                return "Error - Application Path or License Path cannot be left empty.";
            }

            driver.Navigate().GoToUrl($"{protocol}://{ip}:{port}/sms/rls");


            // A missing install link within 3 seconds is taken to mean the SMS login page is
            // showing, so a login is attempted before continuing.
            if (SeleniumUtils.GetElementByText(driver, "a", "Install MEAP Application", new TimeSpan(0, 0, 3)) == null)
            {

                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Installing MEAP application button clicked.") + Environment.NewLine); }));

                try
                {
                    string password = string.Empty;

                    // The SMS password depends on authValue: the built-in default for universal
                    // and user-admin logins, and empty for department ID or any other type.
                    if (authValue == AuthenticationMFPType.UniveralUniflowAuthentication || authValue == AuthenticationMFPType.UserAdminAuthentication)
                    {
                        password = "MeapSmsLogin";
                    }
                    else if (authValue == AuthenticationMFPType.DepartmentIDAuthentication)
                    {
                        password = string.Empty;
                    }

                    wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, new TimeSpan(0, 0, 3));

                    IWebElement xpath_login_button = SeleniumUtils.GetElementById(driver, "smsui_id_login_btn_login", new TimeSpan(0, 0, 3));

                    IWebElement xpath_login_password = SeleniumUtils.GetElementById(driver, "password", new TimeSpan(0, 0, 3));

                    // The password is typed only when the field is enabled, but the login button
                    // is clicked in both cases. Any failure in this block is ignored.
                    if (xpath_login_password.Enabled)
                    {
                        driver.Manage().Window.Maximize();
                        xpath_login_password.SendKeys(password);
                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Default SMS Password inserted and logging in.") + Environment.NewLine); }));
                    }

                    xpath_login_button.Click();
                }
                catch (Exception e)
                {

                }

            }

            wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, new TimeSpan(0, 0, 3));

            // By now the install link must be present within 3 seconds, or the method throws.
            SeleniumUtils.GetElementByText(driver, "a", "Install MEAP Application", new TimeSpan(0, 0, 3)).Click();

            IWebElement xpath_applicationPath = SeleniumUtils.GetElementById(driver, "file", new TimeSpan(0, 0, 3));
            IWebElement xpath_licensePath = SeleniumUtils.GetElementById(driver, "license", new TimeSpan(0, 0, 3));
            IWebElement xpath_btnInstall = SeleniumUtils.GetElementById(driver, "smsui_id_appInstall_btn_install", new TimeSpan(0, 0, 3));

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Service Provider - License file and jar file uploading.") + Environment.NewLine); }));
            driver.Manage().Window.Maximize();


            if (!String.IsNullOrEmpty(applicationPath))
            {
                xpath_applicationPath.SendKeys(applicationPath);
            }

            if (!String.IsNullOrEmpty(licensePath))
            {
                xpath_licensePath.SendKeys(licensePath);
            }

            xpath_btnInstall.Click();

            SeleniumUtils.GetElementById(driver, "smsui_id_confirm_btn_0", new TimeSpan(0, 0, 3)).Click();

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Service Provider - Confirming licensing file.") + Environment.NewLine); }));


            // Here the EULA agree comes before the optional warning OK, the reverse of the order
            // used in InstallScan2xMFPApplication.
            SeleniumUtils.GetElementById(driver, "smsui_id_eula_btn_agree", new TimeSpan(0, 0, 3)).Click();

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Service Provider - Accepting Terms and Conditons of application.") + Environment.NewLine); }));


            try
            {
                // The warning window is optional and gets only 3 seconds.
                SeleniumUtils.GetElementById(driver, "smsui_id_appWarning_btn_ok", new TimeSpan(0, 0, 3)).Click();

                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Service Provider - Confirming warning window...") + Environment.NewLine); }));

            }
            catch (Exception erroaccep)
            {
                //Ignoring if no warning window appears.
            }

            // The management page title has to be found within 3 seconds for the method to reach
            // its "complete" return.
            IWebElement xpath_success_meapAppManagement_title = SeleniumUtils.GetElementById(driver, "smsui_id_meapAppMng_text_pageName", new TimeSpan(0, 0, 3));

            xpath_success_meapAppManagement_title.Text.Contains("MEAP Application Management");

            return "complete";
        }

        /// <summary>
        /// Collects input problems as messages. An empty list means the request may proceed, and
        /// the install entry points stop before opening a browser when the list is not empty. For
        /// example, an empty ip together with an empty webClientIPUrl gives two messages, and the
        /// credential check is not reached because it needs ip.
        /// </summary>
        public List<string> ValidateMFPInputInstallation(string ip, string username, string password, string webClientIPUrl, string fileTempLocation, AuthenticationMFPType authType, Boolean autoDetect = true, Boolean onlineInstallation = false)
        {
            List<string> result = new List<string>();

            if (String.IsNullOrEmpty(ip))
            {
                result.Add("No machine IP addresses have been inserted for installation.");
            }

            // Credentials are required when ip is present, username is empty and authType needs a
            // login; None, NoAuthentication and AutoDetect are exempt. Only username is checked,
            // so an empty password passes.
            if (!String.IsNullOrEmpty(ip))
            {
                //Credentials won't be accepted if its the first time login
                if (String.IsNullOrEmpty(username) && authType != AuthenticationMFPType.None && authType != AuthenticationMFPType.NoAuthentication && authType != AuthenticationMFPType.AutoDetect)
                {
                    result.Add("Credentials are required to continue the next phase of the installation.");
                }
            }

            if (String.IsNullOrEmpty(webClientIPUrl))
            {
                result.Add("Web Client IP address is required for the Scan2x MFP Application to run.");
            }

            return result;
        }

        /// <summary>
        /// Changes only the application's server settings on one device. It validates, opens a
        /// browser, logs in, captures the Unit ID and runs SetupScan2xJavaApplicationPortal, then
        /// logs out and kills the browser. It returns the authentication type reached and a message
        /// list: "complete" on success, otherwise validation or error texts. applicationInstalled
        /// records the outcome of the setup.
        /// </summary>
        public Tuple<AuthenticationMFPType, List<string>> UpdateServerUrlOnly(string ip, string username, string password, string webClientIPUrl, string Authkey, AuthenticationMFPType authType, AuthenticationMFPType prevAuthType, TextBox txtLogger, bool Scan2xOnlineValue, bool autoDetect = true)
        {
            List<string> results = new List<string>();

            AuthenticationMFPType authCurrent = AuthenticationMFPType.None;

            // None means no type was given and stays None. AutoCheckLoginAuthentication turns it
            // into NoAuthentication, so a device without a login form still goes on to the update.
            if (authType != AuthenticationMFPType.None)
            {
                authCurrent = authType;
            }

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Validating MFP settings for Server URL update only...") + Environment.NewLine); }));

            results = this.ValidateMFPInputInstallation(ip, username, password, webClientIPUrl, String.Empty, authType, autoDetect, false);

            string logSessionFetchIP = string.Empty;

            // Any validation message skips all browser work. The returned type is then authType,
            // or None when authType was None.
            if (results.Count == 0)
            {
                IWebDriver driver = null;
                OpenQA.Selenium.Support.UI.WebDriverWait wait = null;

                try
                {
                    logSessionFetchIP = ip;

                    driver = SeleniumUtils.SetupChromeBrowser(driver, String.Empty);

                    // The fresh driver gets a 5-second implicit wait.
                    // SetupScan2xJavaApplicationPortal later raises it to one hour.
                    driver.Manage().Timeouts().ImplicitWait = new TimeSpan(0, 0, 5);
                    wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, TimeSpan.FromSeconds(5));

                    driver.Navigate().GoToUrl(protocol + "://" + ip + ":" + port);

                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Checking authentication of MFP.") + Environment.NewLine); }));
                    
                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Authentication Type : {0}.", authCurrent.ToString()) + Environment.NewLine); }));

                    // The login result replaces authCurrent and is what the method returns. None
                    // means the credentials or the form failed, and it stops the update.
                    authCurrent = AutoCheckLoginAuthentication(driver, ip, username, password, false, wait, autoDetect, authCurrent);

                    if (authCurrent == AuthenticationMFPType.None)
                    {
                        results.Add("Authentication failed. Server URL was not updated.");
                    }
                    else
                    {
                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText("MFP - INFO - Updating Scan2x Server URL only." + Environment.NewLine); }));

                        string existingUnitId = GetExistingUnitId(driver, ip, txtLogger);

                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText("MFP - INFO - Unit ID preserved before Server URL update for - " + ip + ". Unit ID: " + (String.IsNullOrWhiteSpace(existingUnitId) ? "Not Found" : existingUnitId) + Environment.NewLine); }));

                        // The Unit ID captured just above is passed along, so the setup form keeps
                        // the device's existing ID after the server change.
                        if (this.SetupScan2xJavaApplicationPortal(driver, ip, webClientIPUrl, Authkey, Scan2xOnlineValue, txtLogger, existingUnitId) == true)
                        {
                            this.applicationInstalled = true;
                            results.Add("complete");

                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText("MFP - INFO - Server URL updated successfully for - " + ip + "." + Environment.NewLine); }));
                        }
                        else
                        {
                            this.applicationInstalled = false;
                            results.Add("Error - Issue encountered while updating Server URL.");

                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText("MFP - ERROR - Server URL update failed for - " + ip + "." + Environment.NewLine); }));
                        }
                    }
                }
                catch (Exception error)
                {
                    this.applicationInstalled = false;
                    results.Add(error.Message);

                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - ERROR - Server URL update only failed. {0}", error.Message) + Environment.NewLine); }));
                }
                finally
                {
                    // Cleanup runs in two stages, each with errors swallowed: a /logout navigation
                    // once a session was started, then KillBrowser. This keeps cleanup from
                    // replacing the returned results. The separator line is logged last.
                    try
                    {
                        if (!String.IsNullOrEmpty(logSessionFetchIP) && driver != null)
                        {
                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Closing web sessions") + Environment.NewLine); }));
                            // Application.DoEvents lets pending window messages on the calling
                            // thread be handled before the slower cleanup steps.
                            Application.DoEvents();
                            driver.Navigate().GoToUrl(MultiFunctionDeviceAPI.protocol + "://" + logSessionFetchIP + ":" + MultiFunctionDeviceAPI.port + "/logout");
                        }
                    }
                    catch (Exception ex)
                    {
                    }
                    finally
                    {
                        try
                        {
                            if (driver != null)
                            {
                                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Closing and quitting drivers.") + Environment.NewLine); }));
                                Application.DoEvents();
                                SeleniumUtils.KillBrowser(driver);
                            }
                        }
                        catch (Exception excep)
                        {

                        }


                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("-------------------------------------------------") + Environment.NewLine); }));
                    }
                }
            }

            return new Tuple<AuthenticationMFPType, List<string>>(authCurrent, results);
        }

        /// <summary>
        /// Installs the application through the device's distribution flow on the SMS page. It
        /// validates, opens a browser, logs in, switches the UI to English and unlocks SMS if a
        /// login form is showing. It then captures the Unit ID, fills the LA fields, starts
        /// installation, waits up to 60 minutes, sets the date and time, and runs
        /// SetupScan2xJavaApplicationPortal. On success nothing is added to results, and
        /// applicationInstalled carries the outcome. Cleanup logs out unless SMS was locked, and
        /// then kills the browser.
        /// </summary>
        public Tuple<AuthenticationMFPType, List<string>> OnlineInstallation(string ip, string username, string password, string webClientIPUrl, string Authkey, string fileTempLocation, AuthenticationMFPType authType, AuthenticationMFPType prevAuthType, Button installationButton, TextBox txtLogger, string timezoneValue, bool Scan2xOnlineValue, bool autoDetect = true)
        {

            List<string> results = new List<string>();

            AuthenticationMFPType authCurrent = AuthenticationMFPType.None;
            string existingUnitId = string.Empty;

            if (authType != AuthenticationMFPType.None)
            {
                authCurrent = authType;
            }

            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Validating MFP Settings...") + Environment.NewLine); }));

            results = this.ValidateMFPInputInstallation(ip, username, password, webClientIPUrl, fileTempLocation, authType, autoDetect, false);

            string logSessionFetchIP = string.Empty;
            string mfpCDSName = string.Empty;
            string machinemacAddress = string.Empty;
            string mfpGeneration = string.Empty;

            // Reset on every call. Only the locked-SMS branch sets it, and that branch logs out
            // and kills the browser itself.
            machineAlreadyLoggedIn = false;

            if (results.Count == 0)
            {

                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Validation of settings complete.") + Environment.NewLine); }));
                Application.DoEvents();

                IWebDriver driver = null;
                OpenQA.Selenium.Support.UI.WebDriverWait wait = null;

                try
                {
                    logSessionFetchIP = ip;

                    if (driver != null)
                    {
                        try
                        {
                            SeleniumUtils.KillBrowser(driver);

                        }
                        catch (Exception ex)
                        {

                        }
                    }



                    driver = SeleniumUtils.SetupChromeBrowser(driver, String.Empty);

                    driver.Manage().Timeouts().ImplicitWait = new TimeSpan(0, 0, 5);
                    wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, TimeSpan.FromSeconds(5));

                    driver.Navigate().GoToUrl(protocol + "://" + ip + ":" + port);

                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Checking authentication of MFP.") + Environment.NewLine); }));
                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Authentication Type : {0}.", authCurrent.ToString()) + Environment.NewLine); }));

                    authCurrent = AutoCheckLoginAuthentication(driver, ip, username, password, false, wait, autoDetect, authCurrent);

                    // When a language can be read, the UI is switched to English, because the
                    // text-based lookups that follow match English labels. Unlike
                    // OfflineInstallation, this method does not restore the original language.
                    if (!String.IsNullOrEmpty(GetAssignedLanguageOnRemoteUI(driver, txtLogger, ip)))
                    {
                        AssignLanguageOnRemoteUI(driver, "English", ip, txtLogger);
                    }

                    // Everything after this needs a successful login. With None, the try block
                    // ends here, and only cleanup and the Machine record follow.
                    if (authCurrent != AuthenticationMFPType.None)
                    {
                        // A "Service Management Service" span together with a "Login" heading
                        // means the SMS login form is showing.
                        if (SeleniumUtils.GetElementByText(driver, "span", "Service Management Service", new TimeSpan(0, 0, 3)) != null &&
                            SeleniumUtils.GetElementByText(driver, "h2", "Login", new TimeSpan(0, 0, 3)) != null)
                        {
                            //Login below in case we are stuck on a login page
                            driver.Manage().Window.Maximize();

                            try
                            {
                                // If the device redirected to its password-change page (a URL
                                // containing userauth/pwdedit), the second fieldset input is
                                // clicked when its value reads Cancel, which leads back to the
                                // login form.
                                if (driver.Url.ToLower().Contains("userauth/pwdedit"))
                                {
                                    IWebElement cancelBtn = wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementExists((By.XPath("//*[@id=\"contents\"]/div[4]/fieldset/input[2]"))));

                                    if (cancelBtn.GetAttribute("value").ToLower().Contains("cancel"))
                                    {
                                        cancelBtn.Click();
                                    }
                                }


                                // The login button is clicked first without typing a password. If
                                // an error message then appears, the built-in default password is
                                // typed and the login is retried. If no error message appears
                                // within 5 seconds, the catch types the default password directly
                                // and logs in.
                                wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementExists((By.Id("smsui_id_login_btn_login")))).Click();


                                IWebElement errorLogIn = null;

                                try
                                {
                                    errorLogIn = wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementExists((By.Id("smsui_id_login_text_errorMessage"))));
                                }
                                catch (Exception ie)
                                {
                                    //Continue
                                    SeleniumUtils.GetElementById(driver, "password", new TimeSpan(0, 0, 5)).SendKeys("MeapSmsLogin");
                                    SeleniumUtils.GetElementById(driver, "smsui_id_login_btn_login", new TimeSpan(0, 0, 5)).Click();
                                }

                                if (errorLogIn.Text.Length > 0)
                                {
                                    wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementExists((By.XPath("//*[@id=\"password\"]")))).SendKeys("MeapSmsLogin");

                                    wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementExists((By.Id("smsui_id_login_btn_login")))).Click();
                                }
                                else
                                {
                                    if (SeleniumUtils.GetElementById(driver, "password", new TimeSpan(0, 0, 5)) != null)
                                    {
                                        SeleniumUtils.GetElementById(driver, "password", new TimeSpan(0, 0, 5)).SendKeys("MeapSmsLogin");

                                        SeleniumUtils.GetElementById(driver, "smsui_id_login_btn_login", new TimeSpan(0, 0, 5)).Click();
                                    }
                                }

                            }
                            catch (Exception esms)
                            {

                            }
                        }

                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Navigating to the Service Management System.") + Environment.NewLine); }));
                        Application.DoEvents();

                        //Navigate to the Service management Service.

                        existingUnitId = GetExistingUnitId(driver, ip, txtLogger);
                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Unit ID preserved before online installation for - {0}. Unit ID: {1}", ip, String.IsNullOrWhiteSpace(existingUnitId) ? "Not Found" : existingUnitId) + Environment.NewLine); }));

                        driver.Manage().Window.Maximize();

                        // If the "<< To Register/Update Software" link is missing, SMS is taken to
                        // be held by another session. The else branch then reports this and closes
                        // the session.
                        driver.Navigate().GoToUrl(protocol + "://" + ip + ":" + port + "/sms/rls");

                        //if its NULL then the MFP is locked aka someone is logged in into service managment service.
                        if (SeleniumUtils.GetElementByText(driver, "a", "<< To Register/Update Software", new TimeSpan(0, 0, 5)) != null)
                        {
                            //Unlocked and navigated to the rls options for the machine. 

                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Navigating to Canon Distribution Service.") + Environment.NewLine); }));
                            Application.DoEvents();

                            SeleniumUtils.GetElementByText(driver, "a", "<< To Register/Update Software", new TimeSpan(0, 0, 5)).Click();
                            IWebElement xpath_LA1 = SeleniumUtils.GetElementByName(driver, "LA1", new TimeSpan(0, 0, 5));
                            IWebElement xpath_LA2 = SeleniumUtils.GetElementByName(driver, "LA2", new TimeSpan(0, 0, 5));
                            IWebElement xpath_LA3 = SeleniumUtils.GetElementByName(driver, "LA3", new TimeSpan(0, 0, 5));
                            IWebElement xpath_LA4 = SeleniumUtils.GetElementByName(driver, "LA4", new TimeSpan(0, 0, 5));

                            // The four LA fields are filled with the fixed text from the code
                            // before Next is clicked.
                            xpath_LA1.SendKeys("XXXX");
                            xpath_LA2.SendKeys("XXXX");
                            xpath_LA3.SendKeys("XXXX");
                            xpath_LA4.SendKeys("XXXX");

                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Inserted the CDS Serial Number.") + Environment.NewLine); }));
                            Application.DoEvents();
                            SeleniumUtils.GetElementByValue(driver, "Next >", new TimeSpan(0, 0, 5)).Click();

                            try
                            {
                                // Up to 30 seconds are allowed for the first application's install
                                // checkbox, and installStart is clicked before the checkbox. A
                                // timeout is logged as a distribution-server problem and rethrown,
                                // so the outer catch can read the SMS error texts into results.
                                var installCheckbox = (new WebDriverWait(driver, new TimeSpan(0, 0, 30))).Until(d => d.FindElement(OpenQA.Selenium.By.Id("nisui_id_cdsInstallConf_appTable_checkBox_install_1")));

                                SeleniumUtils.GetElementByName(driver, "installStart", new TimeSpan(0, 0, 5)).Click();
                                installCheckbox.Click();

                                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Selected Application to Install on MFP.") + Environment.NewLine); }));
                                Application.DoEvents();
                            }
                            catch (Exception e)
                            {
                                this.applicationInstalled = false;

                                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - Error - Distribution Server Connection Issue") + Environment.NewLine); }));
                                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - Error - Make sure that the device code-signing is set to 'ON' and License Decrypt Key is 'For Product'") + Environment.NewLine); }));

                                throw;
                            }

                            //Step -> 5 Start Install.
                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Starting Installation on MFP.") + Environment.NewLine); }));
                            Application.DoEvents();

                            // The start and accept clicks are separate. The accept button gets 15
                            // seconds, and when it is missing the catch ignores it.
                            SeleniumUtils.GetElementByValue(driver, "Start Installation", new TimeSpan(0, 0, 5)).Click();

                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Accepting Terms and Conditions of the Applications.") + Environment.NewLine); }));
                            Application.DoEvents();
                            //Step -> 6.
                            try
                            {
                                SeleniumUtils.GetElementByValue(driver, "I Accept", new TimeSpan(0, 0, 15)).Click();

                                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Installing Applications.") + Environment.NewLine); }));
                            }
                            catch (Exception e)
                            {

                            }

                            //Step -> 7
                            if (SeleniumUtils.GetElementByValue(driver, "To Distributed Installation", new TimeSpan(0, 60, 0)) != null)
                            {
                                //button value = 'To Distributed Installation'
                                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Applications have been installed sucessfully.") + Environment.NewLine); }));

                                // The completion button is awaited for up to 60 minutes. Once it
                                // appears, applicationInstalled is set to true, and later the
                                // portal setup result overwrites it.
                                this.applicationInstalled = true;
                                Application.DoEvents();
                                //Navigate To the scan2x beginning to automatically setup.

                                //Step -> 8 Auto setup parameters.

                                driver.Navigate().GoToUrl(protocol + "://" + ip + ":" + port);

                                //Date/Time
                                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Starting setup of date and time settings.") + Environment.NewLine); }));

                                //Navigate to the settings section of that mfp
                                if (authType == AuthenticationMFPType.UniveralUniflowAuthentication)
                                {
                                    // Whether to log in again as a universal user is decided by
                                    // the incoming authType, not by the login result in
                                    // authCurrent.
                                    if (SeleniumUtils.GetElementByText(driver, "span", "Settings/Registration", new TimeSpan(0, 0, 3)) == null)
                                    {
                                        AutoCheckLoginAuthentication(driver, ip, username, password, true, wait, false, AuthenticationMFPType.UniveralUniflowAuthentication);
                                    }
                                }

                                Thread.Sleep(1000);

                                IWebElement xpath_settingsMenu = SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"navStandard\"]/ul/li[2]/a/span", new TimeSpan(0, 0, 4));

                                if (xpath_settingsMenu.Text.Contains("Settings"))
                                {
                                    xpath_settingsMenu.Click();
                                    Thread.Sleep(1000);

                                    IWebElement xpath_timerMenu = SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"navigation\"]/ul[1]/li/ul/li[2]/a", new TimeSpan(0, 0, 4));

                                    if (xpath_timerMenu.Text.Contains("Timer"))
                                    {
                                        //Click Timer
                                        xpath_timerMenu.Click();
                                        Thread.Sleep(1000);

                                        IWebElement xpath_dateTimeMenu = SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"contents\"]/div[3]/div/ul/li[1]/a", new TimeSpan(0, 0, 4));

                                        if (xpath_dateTimeMenu.Text.Contains("Date/Time"))
                                        {
                                            //if we are here that means that timer is visible
                                            //click date time

                                            xpath_dateTimeMenu.Click();
                                            //if we are here we see our time zone value 
                                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Setting up values for date and time.") + Environment.NewLine); }));

                                            //Set Time Date

                                            IWebElement xpath_dateMonth = SeleniumUtils.GetElementById(driver, "SYS_DATE_m", new TimeSpan(0, 0, 3));
                                            IWebElement xpath_dateDay = SeleniumUtils.GetElementById(driver, "SYS_DATE_d", new TimeSpan(0, 0, 3));
                                            IWebElement xpath_dateYear = SeleniumUtils.GetElementById(driver, "SYS_DATE_y", new TimeSpan(0, 0, 3));

                                            IWebElement xpath_timeHour = SeleniumUtils.GetElementById(driver, "SYS_TIME_h", new TimeSpan(0, 0, 3));
                                            IWebElement xpath_timeMin = SeleniumUtils.GetElementById(driver, "SYS_TIME_m", new TimeSpan(0, 0, 3));

                                            IWebElement xpath_summerTime = SeleniumUtils.GetElementById(driver, "SUMMER_TIME", new TimeSpan(0, 0, 3));

                                            //Time Zone Value

                                            SelectElement xpath_timeZoneValue = null;

                                            try
                                            {
                                                xpath_timeZoneValue = new SelectElement(SeleniumUtils.GetElementByXPath(driver, "//select[@id=\"TIME_ZONE\"] | //select[@id=\"TZ_CITY_NAME\"]", new TimeSpan(0, 0, 3)));
                                            }
                                            catch (Exception e)
                                            {
                                                //Ignore
                                            }

                                            //make sure gmt is in the right format
                                            timezoneValue.Replace("GMT", "UTC");

                                            //this is the regex for the difference like -09:30 or -07
                                            string timeZoneDifferenceRegexPattern = @"(?<=\+)(.*?)(?=\:)";

                                            Regex timeZoneDifferenceRegex = new Regex(timeZoneDifferenceRegexPattern);

                                            //List of options found
                                            List<IWebElement> timezoneOptions = xpath_timeZoneValue.Options.ToList();

                                            DateTime utcTime = DateTime.UtcNow;
                                            TimeZoneInfo localTimeZone = TimeZoneInfo.Local;

                                            //Setting date instance
                                            xpath_dateMonth.SendKeys(utcTime.Month.ToString());
                                            xpath_dateDay.SendKeys(utcTime.Day.ToString());
                                            xpath_dateYear.SendKeys(utcTime.Year.ToString());

                                            xpath_timeHour.SendKeys(utcTime.Hour.ToString());
                                            xpath_timeMin.SendKeys(utcTime.Minute.ToString());

                                            // Only the summer-time case is handled here, by
                                            // matching the standard offset with the same padding
                                            // rule as InstallScan2xMFPApplication. Without summer
                                            // time the zone select is left as the device shows it,
                                            // while the date and time are still filled from UTC.
                                            if (xpath_summerTime.Selected)
                                            {
                                                //Summer Time Is Detected and we get local time zone value and set that value also.
                                                // The local standard offset, e.g. "UTC+01:00" (only Windows' DisplayName starts with it).
                                                string localTimezoneValue = "UTC" + (localTimeZone.BaseUtcOffset < TimeSpan.Zero ? "-" : "+") + localTimeZone.BaseUtcOffset.ToString(@"hh\:mm");

                                                //Loop through all the options.
                                                foreach (IWebElement item in xpath_timeZoneValue.Options)
                                                {
                                                    //Gets timezone difference from the option value in format of (+05,+05:00,+09:30, +07)
                                                    Match foundResultMatch = timeZoneDifferenceRegex.Match(item.Text);

                                                    //Store the option text
                                                    string optionText = item.Text;

                                                    if (foundResultMatch.Success)
                                                    {
                                                        if (foundResultMatch.Value.Length == 1)
                                                        {
                                                            optionText = optionText.Insert(4, "0");
                                                        }
                                                    }

                                                    if (localTimezoneValue.Contains(optionText))
                                                    {
                                                        xpath_timeZoneValue.SelectByText(item.Text);
                                                        break;
                                                    }
                                                }
                                            }

                                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Scan2x MFP Application - Saving date and time settings.") + Environment.NewLine); }));

                                            SeleniumUtils.GetElementByXPath(driver, "//*[@id=\"contents\"]/div[4]/fieldset/input[1]", new TimeSpan(0, 0, 3)).Click();


                                        }
                                    }
                                }


                                //Step -> 9
                                bool installationCompleted = this.SetupScan2xJavaApplicationPortal(driver, ip, webClientIPUrl, Authkey, Scan2xOnlineValue, txtLogger, existingUnitId);
                                // The installed flag ends up as the portal setup result. No
                                // message is added to results on this path.
                                this.applicationInstalled = installationCompleted;

                            }

                        }
                        else
                        {
                            // Locked SMS: the flag is set so that the finally block skips its
                            // logout, because this branch logs out and kills the browser itself.
                            machineAlreadyLoggedIn = true;
                            results.Add("Couldn't access the Service Management Service Page");

                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - ERROR - Machine is already logged in on - {0}", ip) + Environment.NewLine); }));

                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - If the issue persists, restart your machine") + Environment.NewLine); }));


                            //Close session.
                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Closing web sessions") + Environment.NewLine); }));

                            Application.DoEvents();

                            driver.Navigate().GoToUrl(MultiFunctionDeviceAPI.protocol + "://" + logSessionFetchIP + ":" + MultiFunctionDeviceAPI.port + "/logout");

                            SeleniumUtils.KillBrowser(driver);
                        }

                    }


                }


                catch (Exception error)
                {
                    // When the SMS error page is showing, its main and sub messages are added to
                    // results, and then Back and logout are clicked. If those elements are
                    // missing, the exception's own Message is added instead.
                    string resultfirstMessage = "";
                    string resultSecondMessage = "";
                    try
                    {
                        //Couldn't install - error
                        resultfirstMessage = SeleniumUtils.GetElementById(driver, "smsui_id_error_text_mainMessage", new TimeSpan(0, 0, 3)).Text;
                        resultSecondMessage = SeleniumUtils.GetElementById(driver, "smsui_id_error_text_subMessage", new TimeSpan(0, 0, 3)).Text;

                        results.Add(String.Format("Title - {0}. Message - {1}", resultfirstMessage, resultSecondMessage));


                        //Returning to MFP to Installation Page to original Environment, so this way we can continue.
                        SeleniumUtils.GetElementByValue(driver, "Back", new TimeSpan(0, 0, 3)).Click();

                        SeleniumUtils.GetElementById(driver, "smsui_id_common_header_link_logout", new TimeSpan(0, 0, 3)).Click();
                    }
                    catch (Exception ex)
                    {
                        results.Add(error.Message);
                    }



                }
                finally
                {
                    try
                    {
                        // Skipped when the locked-SMS branch has already logged out. Otherwise the
                        // session at logSessionFetchIP is closed through /logout, and errors are
                        // ignored.
                        if (!machineAlreadyLoggedIn)
                        {
                            //Close session.
                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Closing web sessions") + Environment.NewLine); }));

                            Application.DoEvents();

                            driver.Navigate().GoToUrl(MultiFunctionDeviceAPI.protocol + "://" + logSessionFetchIP + ":" + MultiFunctionDeviceAPI.port + "/logout");
                        }


                    }
                    catch (Exception exp)
                    {
                    }
                    finally
                    {
                        try
                        {
                            if (driver != null)
                            {
                                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Closing and quitting drivers.") + Environment.NewLine); }));
                                Application.DoEvents();
                                SeleniumUtils.KillBrowser(driver);
                            }
                        }
                        catch (Exception excep)
                        {

                        }

                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("-------------------------------------------------") + Environment.NewLine); }));
                    }

                }

                string processLicensePath = String.Empty;
                bool resultToDisplayonQS = false;

                if (authCurrent == AuthenticationMFPType.UniveralUniflowAuthentication)
                {
                    resultToDisplayonQS = true;
                }

                // A Machine is recorded for each call that passed validation, whatever the
                // outcome. resultToDisplayonQS is true only when the login resolved to universal
                // login.
                installedMachines.Add(new Machine(machineType.MFP, machinemacAddress, mfpCDSName, mfpGeneration, authCurrent, processLicensePath, resultToDisplayonQS));
            }

            return new Tuple<AuthenticationMFPType, List<string>>(authCurrent, results);
        }

        /// <summary>
        /// Installs from local files in fileTempLocation. It validates, opens a browser, logs in,
        /// switches to English and unlocks SMS if needed. It then picks the jar and license from
        /// the folder, calls InstallScan2xMFPApplication in devMode with clock setup, and reads the
        /// product details from the home page. results gets "complete" or the install's error text,
        /// and an exception adds the SMS error texts or an "another user" message. The finally
        /// block restores the language, logs out and kills the browser, and a Machine is recorded.
        /// </summary>
        public Tuple<AuthenticationMFPType, List<string>> OfflineInstallation(string ip, string username, string password, string webClientIPUrl, string Authkey, string fileTempLocation, AuthenticationMFPType authType, AuthenticationMFPType prevAuthType, TextBox txtLogger, string timezoneValue, bool Scan2xOnlineValue, bool autoDetect = true)
        {
            List<string> results = new List<string>();

            AuthenticationMFPType authCurrent = AuthenticationMFPType.None;

            if (authType != AuthenticationMFPType.None)
            {
                authCurrent = authType;
            }


            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Validating MFP Settings...") + Environment.NewLine); }));

            results = ValidateMFPInputInstallation(ip, username, password, webClientIPUrl, fileTempLocation, authType, autoDetect);

            string logSessionFetchIP = string.Empty;
            string mfpCDSName = string.Empty;
            string machinemacAddress = string.Empty;
            string mfpSerialNumber = string.Empty;
            string mfpGeneration = string.Empty;

            string originalLanguage = string.Empty;

            if (results.Count == 0)
            {
                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Validation of settings complete.") + Environment.NewLine); }));
                Application.DoEvents();

                IWebDriver driver = null;
                OpenQA.Selenium.Support.UI.WebDriverWait wait = null;


                try
                {
                    logSessionFetchIP = ip;

                    if (driver != null)
                    {
                        try
                        {
                            SeleniumUtils.KillBrowser(driver);

                        }
                        catch (Exception ex)
                        {

                        }
                    }


                    driver = SeleniumUtils.SetupChromeBrowser(driver, String.Empty);

                    driver.Manage().Timeouts().ImplicitWait = new TimeSpan(0, 0, 5);
                    wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, TimeSpan.FromSeconds(5));

                    driver.Navigate().GoToUrl(protocol + "://" + ip + ":" + port);

                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Checking authentication of MFP.") + Environment.NewLine); }));
                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Authentication Type : {0}.", authCurrent.ToString()) + Environment.NewLine); }));

                    authCurrent = AutoCheckLoginAuthentication(driver, ip, username, password, false, wait, autoDetect, authCurrent);

                    if (authCurrent != AuthenticationMFPType.None)
                    {
                        // The original language is remembered only after a successful login, so
                        // the finally block restores it only in that case.
                        originalLanguage = GetAssignedLanguageOnRemoteUI(driver, txtLogger, ip);

                        if (!String.IsNullOrEmpty(originalLanguage))
                        {
                            AssignLanguageOnRemoteUI(driver, "English", ip, txtLogger);
                        }


                        // An SMS login is attempted whenever the "Service Management Service" span
                        // is missing. It follows the password-change cancel and two-step password
                        // steps of OnlineInstallation, but if the error message never appears, the
                        // wait timeout ends in the inner catch and is ignored.
                        if (SeleniumUtils.GetElementByText(driver, "span", "Service Management Service", new TimeSpan(0, 0, 3)) == null)
                        {
                            //SMS is locked and cannot be accessed - below login incase we are stuck into a login page
                            try
                            {

                                if (driver.Url.ToLower().Contains("userauth/pwdedit"))
                                {
                                    IWebElement cancelBtn = wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementExists((By.XPath("//*[@id=\"contents\"]/div[4]/fieldset/input[2]"))));

                                    if (cancelBtn.GetAttribute("value").ToLower().Contains("cancel"))
                                    {
                                        cancelBtn.Click();
                                    }
                                }


                                wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementExists((By.Id("smsui_id_login_btn_login")))).Click();

                                if (wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementExists((By.Id("smsui_id_login_text_errorMessage")))).Text.Length > 0)
                                {
                                    wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementExists((By.XPath("//*[@id=\"password\"]")))).SendKeys("MeapSmsLogin");

                                    wait.Until(SeleniumExtras.WaitHelpers.ExpectedConditions.ElementExists((By.Id("smsui_id_login_btn_login")))).Click();
                                }
                                else
                                {
                                    if (SeleniumUtils.GetElementById(driver, "password", new TimeSpan(0, 0, 5)) != null)
                                    {
                                        SeleniumUtils.GetElementById(driver, "password", new TimeSpan(0, 0, 5)).SendKeys("MeapSmsLogin");

                                        SeleniumUtils.GetElementById(driver, "smsui_id_login_btn_login", new TimeSpan(0, 0, 5)).Click();
                                    }
                                }

                            }
                            catch (Exception esms)
                            {

                            }

                        }

                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Capturing License Files and Jar file paths.") + Environment.NewLine); }));
                        Application.DoEvents();

                        // Every top-level file in the folder is considered. A missing folder
                        // throws into the outer catch.
                        List<string> availableFiles = Directory.GetFiles(Path.Combine(fileTempLocation)).ToList();
                        string applicationPath = "";
                        string licPath = "";
                        string offlineInstallResult = "";

                        if (availableFiles.Count > 0)
                        {
                            // The jar is the first name ending in ".jar" whose lower-cased text
                            // contains the filter string. The license is the first name ending in
                            // ".lic" containing its filter with the exact case shown. When nothing
                            // matches, null is passed, and devMode turns it into an empty path
                            // that skips that upload.
                            applicationPath = availableFiles.Where(x => x.EndsWith(".jar") && x.ToLower().Contains("scan2x")).FirstOrDefault();

                            licPath = availableFiles.Where(x => x.EndsWith(".lic") && x.Contains("Scan2x")).FirstOrDefault();

                            // devMode true skips the path checks and the EULA click, and
                            // setupTimeZoneSettings true runs the clock and portal setup with the
                            // Unit ID captured inside that method.
                            offlineInstallResult = this.InstallScan2xMFPApplication(applicationPath, licPath, ip, webClientIPUrl, Authkey, driver, wait, authCurrent, timezoneValue, username, password, txtLogger, Scan2xOnlineValue, setupTimeZoneSettings: true, devMode: true);
                        }

                        // An empty folder leaves offlineInstallResult empty. That fails the
                        // "complete" test and adds an empty string to results.
                        if (offlineInstallResult.Contains("complete"))
                        {
                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Complete Installation of Scan2x MFP Application.") + Environment.NewLine); }));
                            Application.DoEvents();
                            results.Add("complete");
                        }
                        else
                        {
                            txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - ERROR - Error during Scan2x MFP Application.") + Environment.NewLine); }));
                            Application.DoEvents();
                            results.Add(offlineInstallResult);
                        }

                        driver.Navigate().GoToUrl(protocol + "://" + ip + ":" + port);


                        // The product details come from the first three rows of the
                        // productInformation table. Each wait.Until gives up after 5 seconds and
                        // throws into the outer catch.
                        mfpCDSName = wait.Until((d) => d.FindElement(OpenQA.Selenium.By.XPath("//*[@id=\"productInformation\"]/table/tbody/tr[1]/td"))).Text;
                        mfpSerialNumber = wait.Until((d) => d.FindElement(OpenQA.Selenium.By.XPath("//*[@id=\"productInformation\"]/table/tbody/tr[2]/td"))).Text;
                        mfpGeneration = wait.Until((d) => d.FindElement(OpenQA.Selenium.By.XPath("//*[@id=\"productInformation\"]/table/tbody/tr[3]/td"))).Text;

                        // The regex takes the text inside the first pair of parentheses in the
                        // second row. For example, "ABC (1234)" gives "1234", "ABC ()" gives "NA",
                        // and text without parentheses leaves machinemacAddress empty.
                        Regex r = new Regex(@"(?<=\()(.*?)(?=\))");

                        Match foundResultMatch = r.Match(mfpSerialNumber);

                        if (foundResultMatch.Success)
                        {
                            if (!String.IsNullOrEmpty(foundResultMatch.Value))
                            {
                                machinemacAddress = foundResultMatch.Value;
                            }
                            else
                            {
                                machinemacAddress = "NA";
                            }
                        }
                    }
                }
                catch (Exception error)
                {
                    string resultfirstMessage = "";
                    string resultSecondMessage = "";


                    // The exception message is logged before any attempt to read the device's
                    // error page, so it is kept even if that attempt fails.
                    txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - ERROR - new log " + error.Message) + Environment.NewLine); }));
                    try
                    {
                        //Couldn't install - error
                        resultfirstMessage = SeleniumUtils.GetElementById(driver, "smsui_id_error_text_mainMessage", new TimeSpan(0, 0, 6)).Text;
                        resultSecondMessage = SeleniumUtils.GetElementById(driver, "smsui_id_error_text_subMessage", new TimeSpan(0, 0, 3)).Text;

                        results.Add(String.Format("Title - {0}. Message - {1}", resultfirstMessage, resultSecondMessage));

                        //Returning to MFP to Installation Page to original Environment, so this way we can continue.
                        SeleniumUtils.GetElementByValue(driver, "Back", new TimeSpan(0, 0, 3)).Click();

                        SeleniumUtils.GetElementById(driver, "smsui_id_common_header_link_logout", new TimeSpan(0, 0, 3)).Click();
                    }
                    catch (Exception ex)
                    {
                        // Reached whenever the SMS error page cannot be read or its buttons are
                        // missing. Any such miss produces this "another user" message.
                        results.Add("Another user is logged in on SMS.");
                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - ERROR - Couldn't access the SMS Section") + Environment.NewLine); }));
                    }
                }
                finally
                {
                    try
                    {
                        // The language read earlier is restored before the logout, so the device
                        // is left in its original language.
                        if (!String.IsNullOrEmpty(originalLanguage))
                        {
                            AssignLanguageOnRemoteUI(driver, originalLanguage, ip, txtLogger);
                        }

                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Closing web sessions") + Environment.NewLine); }));

                        Application.DoEvents();

                        driver.Navigate().GoToUrl(MultiFunctionDeviceAPI.protocol + "://" + logSessionFetchIP + ":" + MultiFunctionDeviceAPI.port + "/logout");


                    }
                    catch (Exception exp)
                    {
                    }
                    finally
                    {
                        try
                        {
                            if (driver != null)
                            {
                                txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("MFP - INFO - Closing and quitting drivers.") + Environment.NewLine); }));
                                Application.DoEvents();
                                SeleniumUtils.KillBrowser(driver);
                            }
                        }
                        catch (Exception excep)
                        {

                        }

                        txtLogger.Invoke((Action)(() => { txtLogger.AppendText(String.Format("-------------------------------------------------") + Environment.NewLine); }));
                    }
                }

                string processLicensePath = String.Empty;
                bool resultToDisplayonQS = false;

                if (authCurrent == AuthenticationMFPType.UniveralUniflowAuthentication)
                {
                    resultToDisplayonQS = true;
                }

                // Same record as in OnlineInstallation, but here the name, generation and address
                // strings can hold values read from the product table.
                installedMachines.Add(new Machine(machineType.MFP, machinemacAddress, mfpCDSName, mfpGeneration, authCurrent, processLicensePath, resultToDisplayonQS));
            }

            return new Tuple<AuthenticationMFPType, List<string>>(authCurrent, results);
        }

        /// <summary>
        /// Requests licenses for 1 to 10 device serials on the license portal. It opens the portal
        /// through WebAutoLicensePage, types each serial into serial-0, serial-1 and so on, moves
        /// on and checks the inline messages. It then retypes the serials, presses Next twice,
        /// waits for the download and returns licensePackaging's result. Other outcomes return a
        /// string starting "Error : ", including exception messages, and the browser is killed in
        /// the finally block.
        /// </summary>
        public static string ProcessLicense(List<string> listOfLicenses)
        {
            IWebDriver driver = null;
            try
            {
                if (listOfLicenses != null)
                {
                    // For example, 11 serials or an empty list return the 1-to-10 error without
                    // opening a browser, and a null list returns the invalid-list error.
                    if (listOfLicenses.Count > 0 && listOfLicenses.Count <= 10)
                    {
                        Dictionary<string, string> deviceSerialsAllocations = new Dictionary<string, string>();

                        deviceSerialsAllocations.Add("1", "1");
                        deviceSerialsAllocations.Add("2", "2");
                        deviceSerialsAllocations.Add("3", "3");
                        deviceSerialsAllocations.Add("4", "4");
                        deviceSerialsAllocations.Add("5", "5");
                        deviceSerialsAllocations.Add("6", "6");
                        deviceSerialsAllocations.Add("7", "7");
                        deviceSerialsAllocations.Add("8", "8");
                        deviceSerialsAllocations.Add("9", "9");
                        deviceSerialsAllocations.Add("10", "10");

                        driver = WebAutoLicensePage();

                        OpenQA.Selenium.Support.UI.WebDriverWait wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, TimeSpan.FromSeconds(3));

                        //Insert License Serial Numbers
                        int counter = 0;

                        foreach (string device in listOfLicenses)
                        {
                            // counter maps each serial to a field named serial-<index>; for
                            // example, the third serial goes into input[name='serial-2']. The page
                            // must have a field for every entry, or FindElement throws into the
                            // outer catch.
                            string serialFieldSelector = string.Format("input[name='serial-{0}']", counter);
                            driver.FindElement(By.CssSelector(serialFieldSelector)).SendKeys(device);
                            counter++;
                        }

                        counter = 0;
                        //Save Serial Number Page
                        driver.FindElement(By.Id("primary-button-next")).Click();

                        wait = new OpenQA.Selenium.Support.UI.WebDriverWait(driver, TimeSpan.FromSeconds(5));

                        var pageCheckError = OpenQA.Selenium.By.ClassName("inline-message_Msg__2SPab");

                        Boolean validationCheckCondition = false;

                        try
                        {
                            Thread.Sleep(3000);
                            // Same two-message visibility check as the CSV overload: the condition
                            // is true only when both inline messages are aria-hidden, or when the
                            // script throws.
                            validationCheckCondition =  !(Boolean)((IJavaScriptExecutor)driver)
                                        .ExecuteScript(@"var popup = document.getElementsByClassName('inline-message_Msg__2SPab')[0];
                                                                    var popup2 = document.getElementsByClassName('inline-message_Msg__2SPab')[1];
                                                                    var div1IsHidden = popup.getAttribute('aria-hidden')
                                                                    var div2IsHidden = popup2.getAttribute('aria-hidden')
                                                        if(div1IsHidden === 'true' && div2IsHidden === 'true'){
                                                            return false;
                                                        }
                                                        else{
                                                            return true;
                                                        }");
                        }
                        catch (Exception e)
                        {
                            validationCheckCondition = true;
                        }

                        if (validationCheckCondition == true)
                        {
                            Dictionary<string, string> maxSerialsPerPage = new Dictionary<string, string>();

                            maxSerialsPerPage.Add("1", "1,2");
                            maxSerialsPerPage.Add("2", "1,4");
                            maxSerialsPerPage.Add("3", "1,6");
                            maxSerialsPerPage.Add("4", "1,8");
                            maxSerialsPerPage.Add("5", "2,2");
                            maxSerialsPerPage.Add("6", "2,4");
                            maxSerialsPerPage.Add("7", "2,6");
                            maxSerialsPerPage.Add("8", "2,8");
                            maxSerialsPerPage.Add("9", "3,2");
                            maxSerialsPerPage.Add("10", "3,4");

                            counter = 0;

                            //Insert License Serial Numbers
                            Thread.Sleep(4000);
                            // After a 4-second pause, the serials are typed again into fields with
                            // the same names, in the same order.
                            foreach (string device in listOfLicenses)
                            {
                                string serialFieldSelector = string.Format("input[name='serial-{0}']", counter);
                                driver.FindElement(By.CssSelector(serialFieldSelector)).SendKeys(device);
                                counter++;
                            }

                            counter = 0;
                            //Save Serial Number Page
                            driver.FindElement(By.Id("primary-button-next")).Click();
                            //Double Click Cause got validation window on page 3 which disabled the button to proceed.
                            driver.FindElement(By.Id("primary-button-next")).Click();

                            // If the download step fails an error string is returned and no
                            // packaging runs.
                            try
                            {
                                // Waits 8 seconds, then up to 5 more for the message modal to go
                                // away and again for the download link to be clickable. A timeout
                                // returns the loading error instead of packaging.
                                Thread.Sleep(8000);
                                wait.Until(OpenQA.Selenium.Support.UI.ExpectedConditions.InvisibilityOfElementLocated(By.ClassName("modal_Msg__18SpS")));
                                wait.Until(ExpectedConditions.ElementToBeClickable(By.ClassName("DownloadLink"))).Click();
                                Thread.Sleep(6000);
                            }
                            catch (Exception e)
                            {
                                return "Error : Encountered an issue while loading the file. Please try again ";
                            }

                            // licensePackaging returns either the zip path or an "Error : " text,
                            // and that string is passed back unchanged.
                            return licensePackaging("ASD");
                        }
                        else
                        {
                            Thread.Sleep(4000);

                            return "Error : An issue was encountered with the License List provided";
                        }
                    }

                    return "Error : Your list of devices should be between 1 and 10 devices;";

                }
                return "Error : License list is not valid.";

            }
            catch (Exception e)
            {
                return "Error : " + e.Message;
            }
            finally
            {
                if (driver != null)
                {
                    try
                    {
                        SeleniumUtils.KillBrowser(driver);
                    }
                    catch (Exception ie)
                    {

                    }
                }

            }
        }

        /// <summary>
        /// Builds a zip from the newest file in Downloads under the working directory and the first
        /// matching jar in the Data folder, and returns the zip's full path under Licenses. Files
        /// are staged in Downloads/Licenses/&lt;random name&gt;, zipped to Licenses/&lt;random
        /// name&gt;.zip, and then the staging tree is deleted. A missing jar returns its own error,
        /// and any exception returns "Error : " plus its message.
        /// </summary>
        public static string licensePackaging(string inDownloadPath)
        {
            // The 8-character random name is used for both the staging folder and the zip. If a
            // zip with that name already exists, CreateFromDirectory throws and the method returns
            // an error text.
            string licenseGeneratedName = GenerateRandomString();

            try
            {
                string downloadFolder = Path.Combine(System.Environment.CurrentDirectory, "Downloads");

                string outDirToSave = Path.Combine(downloadFolder, "Licenses", licenseGeneratedName);

                // The newest file by last write time is taken as the download. GetFiles lists only
                // top-level files, so the staging subfolder is never picked. An empty Downloads
                // folder makes First throw, which returns an error text.
                string licensesPath = (new DirectoryInfo(downloadFolder))
                    .GetFiles()
                    .OrderByDescending(d => d.LastWriteTimeUtc)
                    .First().FullName;

                if (!Directory.Exists(outDirToSave))
                {
                    Directory.CreateDirectory(outDirToSave);
                }

                // The read-only flag is cleared on the Licenses path under the working directory.
                // Unlike the staging folder, this path is not created here, and the zip is written
                // into it.
                FileInfo licenseFolderRW = new FileInfo(Path.Combine(System.Environment.CurrentDirectory, "Licenses"));
                licenseFolderRW.IsReadOnly = false;

                // The jar is the first file in the Data folder whose name ends in ".jar" and whose
                // lower-cased name contains the filter string.
                string scan2xJarFile = Directory.GetFiles(Path.Combine(System.Environment.CurrentDirectory, @"Data")).ToList().Where(x => x.EndsWith(".jar") && x.ToLower().Contains("scan2x")).FirstOrDefault();

                if (String.IsNullOrEmpty(scan2xJarFile))
                {
                    return "Error : Missing Scan2x jar file.";
                }

                // File.Copy does not overwrite existing files, but the staging folder is new for
                // each random name, so both copies land in an empty folder.
                File.Copy(scan2xJarFile, Path.Combine(outDirToSave, Path.GetFileName(scan2xJarFile)));
                File.Copy(licensesPath, Path.Combine(outDirToSave, Path.GetFileName(licensesPath)));

                DirectoryInfo DI = new DirectoryInfo(Path.Combine(System.Environment.CurrentDirectory, "Licenses"));

                DI.Attributes = DI.Attributes | FileAttributes.Normal;

                ZipFile.CreateFromDirectory(outDirToSave, Path.Combine(System.Environment.CurrentDirectory, "Licenses", licenseGeneratedName + ".zip"));

                //Deleting original extracted data folder.
                Directory.Delete(Path.Combine(System.Environment.CurrentDirectory, "Downloads", "Licenses"), true);

                // Deleting Downloads/Licenses removes every staging folder under it, not just this
                // call's. The zip under Licenses is kept, and its full path is what is returned.
                return Path.Combine(System.Environment.CurrentDirectory, "Licenses", licenseGeneratedName + ".zip");
            }
            catch (Exception e)
            {
                return "Error : " + e.Message;
            }
        }

        /// <summary>
        /// Builds a string of lengthToGenerate characters, each drawn from legalCharacters; the
        /// defaults give 8 characters from 36 letters and digits. A length of zero or less gives an
        /// empty string. An empty legalCharacters with a positive length throws when it is indexed.
        /// </summary>
        public static string GenerateRandomString(int lengthToGenerate = 8, string legalCharacters = "ABCDEFGHIJKLMNOPQRSTUVWXYZ1234567890")
        {
            string randomString = "";



            Random random = new Random();

            for (int i = 1; i <= lengthToGenerate; i++)
            {
                // Next(0, Length) picks an index from 0 to Length-1, so any character can be
                // chosen. The loop starts at i = 1 and runs lengthToGenerate times.
                randomString += legalCharacters[random.Next(0, legalCharacters.Length)];
            }

            return randomString;
        }
    }
}
