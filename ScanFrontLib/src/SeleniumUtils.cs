/*
 * Static helpers for driving a Chrome browser with Selenium. SetupChromeBrowser builds a
 * ChromeDriver from configured or bundled files, the lookup methods poll the page up to a given
 * time for an element, and KillBrowser ends the session. On timeout the lookups behave
 * differently: GetElementByName, GetElementByValue and GetElementById let the exception from
 * WebDriverWait propagate, GetElementByText and GetElementByXPath return null, and
 * WaitForElementByXpath returns false.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using OpenQA.Selenium;
using OpenQA.Selenium.Chrome;
using OpenQA.Selenium.Support.UI;
using SeleniumExtras.WaitHelpers;
using ExpectedConditions = SeleniumExtras.WaitHelpers.ExpectedConditions;

namespace ScanFrontLib
{
    public class SeleniumUtils
    {
        public SeleniumUtils()
        {
        }

        /// <summary>
        /// Close shuts the current window and Quit ends the driver process, so the driver must not
        /// be used afterwards.
        /// </summary>
        public static void KillBrowser(IWebDriver driver)
        {
            driver.Close();
            driver.Quit();
        }

        /// <summary>
        /// Opens and discards a stream to one public page. Any exception, including DNS, proxy or
        /// TLS failure, gives false, so the result reflects only whether that site was reached.
        /// </summary>
        public static bool CheckForInternetConnection()
        {
            try
            {
                using (var client = new System.Net.WebClient())
                using (client.OpenRead("https://www.google.com/"))
                    return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// The incoming value of the driver parameter is ignored and replaced, so callers must use
        /// the returned instance.
        /// </summary>
        public static IWebDriver SetupChromeBrowser(IWebDriver driver, string chromeDriverUserPath = "")
        {
            // chromedriver is loaded from the folder the ChromeDriverFolder setting names, else from
            // the Data folder under the current directory, not from PATH.
            ChromeDriverService chromeService = ChromeDriverService.CreateDefaultService(System.Configuration.ConfigurationManager.AppSettings["ChromeDriverFolder"] ?? Path.Combine(Environment.CurrentDirectory, "Data"));

            chromeService.HideCommandPromptWindow = true;
            Dictionary<string, Object> chromePrefs = new Dictionary<string, Object>();

            // Downloads go to a Downloads folder under the current directory, which is created
            // below before the browser starts.
            chromePrefs.Add("default_directory", Path.Combine(Environment.CurrentDirectory, "Downloads"));

            chromePrefs.Add("profile.default_content_settings.popups", 0);
            chromePrefs.Add("directory_upgrade", true);

            var cOption = new ChromeOptions();
            // The browser the ChromeBinaryPath setting names, else the bundled portable Chrome, is
            // used in place of any installed browser, so it must match the driver.
            cOption.BinaryLocation = System.Configuration.ConfigurationManager.AppSettings["ChromeBinaryPath"] ?? Path.Combine(Environment.CurrentDirectory, "Data", "GoogleChromePortable", "App", "Chrome-bin", "chrome.exe");
            cOption.AddUserProfilePreference("download", chromePrefs);
            cOption.AddArguments("disable-infobars");
            cOption.AddArguments("test-type");
            cOption.AddArguments("--log-level=OFF");
            cOption.AddArguments("--silent");
            cOption.AddArguments("no-sandbox");
            cOption.AddArguments("lang=en-GB");
            cOption.AddArguments("ignore-certificate-errors");
            // Further arguments, space-separated, from the ChromeArguments setting (e.g. "headless").
            cOption.AddArguments((System.Configuration.ConfigurationManager.AppSettings["ChromeArguments"] ?? "").Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries));
            if (!Directory.Exists(Path.Combine(Environment.CurrentDirectory, "Downloads")))
            {
                Directory.CreateDirectory(Path.Combine(Environment.CurrentDirectory, "Downloads"));
            }
            // The 20-minute span is the command timeout for each driver call, and page loads may
            // take up to an hour (60 * 60 seconds), so a stalled page can block that long.
            driver = new ChromeDriver(chromeService, cOption, TimeSpan.FromMinutes(20));
            driver.Manage().Timeouts().PageLoad = TimeSpan.FromSeconds(60 * 60);
            return driver;
        }

        public static IWebElement GetElementByName(IWebDriver driver, string name, TimeSpan waitTime)
        {
            var wait = new WebDriverWait(driver, waitTime);
            // ElementToBeClickable waits for the element to be visible and enabled, not merely
            // present.
            return wait.Until(ExpectedConditions.ElementToBeClickable(By.Name(name)));
        }

        public static IWebElement GetElementByValue(IWebDriver driver, string value, TimeSpan waitTime)
        {
            var wait = new WebDriverWait(driver, waitTime);
            // The value is placed inside single quotes in the XPath, so it cannot itself contain a
            // single quote.
            return wait.Until(ExpectedConditions.ElementToBeClickable(By.XPath("//*[@value='" + value + "']")));
        }

        public static IWebElement GetElementByText(IWebDriver driver, string tagName, string text, TimeSpan waitTime)
        {
            try
            {
                var wait = new WebDriverWait(driver, waitTime);
                // normalize-space trims and collapses whitespace in the element's text, so "  Log
                // in " matches "Log in". Any exception, not just a timeout, gives null.
                return wait.Until(ExpectedConditions.ElementToBeClickable(By.XPath("//" + tagName + "[normalize-space(.)='" + text + "']")));
            }
            catch (Exception)
            {
                return null;
            }
        }

        public static IWebElement GetElementById(IWebDriver driver, string Id, TimeSpan waitTime)
        {
            var wait = new WebDriverWait(driver, waitTime);
            // ElementExists needs only presence in the DOM, so the element may be hidden or
            // disabled, unlike in the clickable lookups.
            return wait.Until(ExpectedConditions.ElementExists(By.Id(Id)));
        }
        public static bool WaitForElementByXpath(IWebDriver driver, string xpath, TimeSpan waitTime)
        {
            try
            {
                var wait = new WebDriverWait(driver, waitTime);
                // The wait succeeds once at least one match is present, and the returned elements
                // are not used.
                ReadOnlyCollection<IWebElement> temp = wait.Until(ExpectedConditions.PresenceOfAllElementsLocatedBy(By.XPath(xpath)));
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
        public static IWebElement GetElementByXPath(IWebDriver driver, string xPathValue, TimeSpan waitTime)
        {
            try
            {
                var wait = new WebDriverWait(driver, waitTime);
                return wait.Until(ExpectedConditions.ElementToBeClickable(By.XPath(xPathValue)));
            }
            catch(Exception)
            {
                return null;
            }
        }
    }
}
