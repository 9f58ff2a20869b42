/*
 * Checks ScanFrontAPI's language and time-zone lookups and the list-size rule of
 * MultiFunctionDeviceAPI.ProcessLicense, answered without any device reply.
 */
using System.Collections.Generic;
using System.Linq;
using Xunit;

namespace ScanFrontLib.Tests
{
    // Calls that need no device.
    public class LibraryTests
    {
        [Fact]
        public void LanguageAndTimeZoneToCode_GiveTheScannerCodes()
        {
            var api = new ScanFrontAPI("127.0.0.11:8081");
            Assert.Equal("040C", api.LanguageToCode("French", "SF400"));
            Assert.Equal("0416", api.LanguageToCode("Portuguese", "SF400"));
            // The same language gets a code for one model and a refusal for another. An unknown
            // language gets an empty string rather than an error.
            Assert.Equal("Error - Not Supported Language", api.LanguageToCode("Portuguese", "SF330"));
            Assert.Equal("", api.LanguageToCode("Klingon", "SF400"));

            // The zones of Data/scanfrontTimeZones.json (the installer's, copied beside the tests).
            Assert.Equal("W. Europe Time", api.ConvertTimeZoneToCode("W. Europe Standard Time"));
            Assert.Equal("Central Time(Mexico)", api.ConvertTimeZoneToCode("Central Standard Time (Mexico)"));
            // IANA names such as Europe/Berlin are not in the table and give an empty string.
            Assert.Equal("", api.ConvertTimeZoneToCode("Europe/Berlin"));
        }

        [Fact]
        public void ProcessLicense_RefusesListsOutsideOneToTenSerials()
        {
            const string refusal = "Error : Your list of devices should be between 1 and 10 devices;";
            Assert.Equal(refusal, MultiFunctionDeviceAPI.ProcessLicense(new List<string>()));
            // An empty list and a list of eleven serials both fall outside 1 to 10 and get the
            // same refusal.
            Assert.Equal(refusal, MultiFunctionDeviceAPI.ProcessLicense(Enumerable.Range(1, 11).Select(i => "SERIAL" + i).ToList()));
        }
    }
}
