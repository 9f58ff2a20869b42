// Stand-in for SeleniumExtras.WaitHelpers.ExpectedConditions (package DotNetSeleniumExtras.WaitHelpers):
// only the conditions ScanFrontLib waits on, each a Func for WebDriverWait.Until over IWebDriver.FindElement(s).
using System;
using System.Collections.ObjectModel;
using OpenQA.Selenium;

namespace SeleniumExtras.WaitHelpers
{
    public static class ExpectedConditions
    {
        // The element is in the page; a missing one makes FindElement throw NoSuchElementException,
        // which WebDriverWait ignores and polls again.
        public static Func<IWebDriver, IWebElement> ElementExists(By locator)
        {
            return driver => driver.FindElement(locator);
        }

        public static Func<IWebDriver, IWebElement> ElementIsVisible(By locator)
        {
            return driver =>
            {
                try
                {
                    IWebElement element = driver.FindElement(locator);
                    return element.Displayed ? element : null;
                }
                catch (StaleElementReferenceException)
                {
                    return null;
                }
            };
        }

        public static Func<IWebDriver, IWebElement> ElementToBeClickable(By locator)
        {
            return driver =>
            {
                try
                {
                    IWebElement element = driver.FindElement(locator);
                    return element.Displayed && element.Enabled ? element : null;
                }
                catch (StaleElementReferenceException)
                {
                    return null;
                }
            };
        }

        public static Func<IWebDriver, ReadOnlyCollection<IWebElement>> PresenceOfAllElementsLocatedBy(By locator)
        {
            return driver =>
            {
                ReadOnlyCollection<IWebElement> elements = driver.FindElements(locator);
                return elements.Count > 0 ? elements : null;
            };
        }
    }
}
