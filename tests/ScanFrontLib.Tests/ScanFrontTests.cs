/*
 * Talks to a ScanFront scanner on a local port through ScanFrontAPI. A connection is made first,
 * and the later calls depend on it until the reboot drops it, so the steps must keep this order.
 * Answers come back either as strings or as JObjects whose result and message fields are read.
 */
using System.Threading.Tasks;
using Newtonsoft.Json.Linq;
using Xunit;

namespace ScanFrontLib.Tests
{
    // ScanFrontAPI against the ScanFront stand-in on 127.0.0.12:8081.
    [Collection("Devices")]
    public class ScanFrontTests
    {
        [Fact]
        public async Task Scanner_AnswersSerialAndCounterAndStoresSettings()
        {
            var api = new ScanFrontAPI("127.0.0.12:8081");
            string connection = await api.CreateConnectionResult();
            Assert.DoesNotContain("Error", connection);
            Assert.NotEmpty(connection);

            Assert.Equal("SF400012", await api.GetSerialNumberResult());
            Assert.Equal(12012, (int)(await api.GetRollerCounterResult())["rollercounter"]);

            // The zone is sent as the scanner code from ConvertTimeZoneToCode, and result 0 means
            // the settings were stored. Reading back confirms the URL, zone and year.
            JObject set = await api.ExecuteSetBaseInfo("timezone=" + api.ConvertTimeZoneToCode("W. Europe Standard Time") + "&summertime=1&day=2&month=3&year=2025&hour=4&minute=5&externalserver=1&serverurl=http://scan2x.test/login.aspx&noreboot=0");
            Assert.Equal(0, (int)set["result"]);
            JObject info = await api.GetBaseInfoResult();
            Assert.Equal("http://scan2x.test/login.aspx", (string)info["serverurl"]);
            Assert.Equal("W. Europe Time", (string)info["timezone"]);
            Assert.Equal(2025, (int)info["year"]);

            // An unknown parameter name is refused with a message rather than an exception.
            Assert.Equal("Error : Invalid parameter names passed.", (string)(await api.ExecuteSetBaseInfo("colour=red"))["message"]);
            // The reboot answers with the string "true", and afterwards the old connection ID is
            // rejected.
            Assert.Equal("true", await api.RebootDeviceResult());
            // The reboot closed the connection.
            Assert.Equal("Error : Invalid Connection ID provided.", (string)(await api.GetBaseInfoResult())["message"]);
        }

        [Fact]
        public async Task UnreachableScanner_GivesAnErrorInPlaceOfAConnection()
        {
            var api = new ScanFrontAPI("127.0.0.99:8081");
            // An unreachable scanner returns an "Error : " string in place of a connection instead
            // of throwing.
            Assert.StartsWith("Error : ", await api.CreateConnectionResult());
        }
    }
}
