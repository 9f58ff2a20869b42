using System;
using System.Net.Http;
using System.Threading.Tasks;
using Newtonsoft.Json.Linq;

namespace ScanFrontLib
{
    public class ScanFrontAPI
    {
        public string IPAddress { get; set; }
        public string ConnectionID {  get; set; }
        /// <summary>
        /// Static, so every instance and every device address shares this one client; no timeout is
        /// set here, so the HttpClient default applies to each request.
        /// </summary>
        public static HttpClient client = new HttpClient();
        /// <summary>
        /// Only stores the address; nothing is sent until CreateConnectionResult is called.
        /// </summary>
        public ScanFrontAPI(string IpAddress)
        {
            IPAddress = IpAddress;
        }
        /// <summary>
        /// The returned string can be the new connection ID, "1", an error message, an empty string
        /// or "Error : " exception text, so callers must tell these apart by content.
        /// </summary>
        public async Task<string> CreateConnectionResult()
        {
            try
            {

                var response = await client.GetAsync(string.Format("http://{0}/connect",IPAddress));
                string jsonsRaw = await response.Content.ReadAsStringAsync();
                // A body that is not a JSON object, such as an HTML error page, makes Parse throw
                // and ends in the outer catch.
                JObject resultContent = JObject.Parse(jsonsRaw);
                // The ID is read from "connectionid". If it is missing, result 1 comes back as "1"
                // (the device must be restarted) and any other code as error text. If neither can
                // be read the ID becomes an empty string, which later calls will still send.
                try
                {
                    // When the key is absent the indexer yields null and Value<string>() throws,
                    // which sends control to the fallback below.
                    ConnectionID = resultContent["connectionid"].Value<string>();
                }
                catch (Exception)
                {
                    try
                    {
                        // A missing "result" makes this cast throw too, which takes the inner
                        // catch.
                        int resultValue = (int)resultContent["result"];
                        ConnectionID = "";
                        // For example, result 2 returns "Error : Invalid Connection ID provided.",
                        // while result 1 returns the bare "1".
                        return resultValue == 1 ? "1" : ResultResponseMessage(resultValue);
                    }
                    catch (Exception)
                    {
                        ConnectionID = "";
                    }
                }
                return ConnectionID;
            }
            catch (Exception ex)
            {
                // This also covers network failures and timeouts raised by GetAsync.
                return "Error : " + ex.Message;
            }
        }
        /// <summary>
        /// Sends the stored ConnectionID. Only result 0 clears it, so after a failed disconnect the
        /// ID is kept and the call can be repeated. The return value is "0" or the raw code as
        /// text, e.g. "2", not a message.
        /// </summary>
        public async Task<string> DisconnectConnectionResult()
        {
            try
            {

                var response = await client.GetAsync(string.Format("http://{0}/disconnect?connectionid={1}", IPAddress, ConnectionID));
                string jsonsRaw = await response.Content.ReadAsStringAsync();
                JObject resultContent = JObject.Parse(jsonsRaw);
                // A missing "result" makes this cast throw, so the caller gets "Error : " text.
                int resultValue = (int)resultContent["result"];
                if (resultValue == 0)
                {
                    ConnectionID = string.Empty;
                    return "0";
                }
                else
                    return (string)resultContent["result"];
            }
            catch (Exception ex)
            {
                return "Error : " + ex.Message;
            }
        }
        /// <summary>
        /// Unlike the other commands, this reads only "serialnumber" and ignores "result". A null
        /// or empty value gives "000000", while a missing key throws and gives "Error : " text.
        /// </summary>
        public async Task<string> GetSerialNumberResult()
        {
            try
            {
                var response = await client.GetAsync(string.Format("http://{0}/getserialnumber?connectionid={1}", IPAddress, ConnectionID));
                string jsonsRaw = await response.Content.ReadAsStringAsync();
                JObject resultContent = JObject.Parse(jsonsRaw);
                string serialNumber = resultContent["serialnumber"].Value<string>();
                if (!string.IsNullOrEmpty(serialNumber))
                    return serialNumber;
                else
                    return "000000";                
            }
            catch (Exception ex)
            {
                return "Error : " + ex.Message;
            }
        }
        /// <summary>
        /// Result 0 returns the whole device response, including its "result" field. A positive
        /// code returns a "message" object with ResultResponseMessage text, and a negative code
        /// returns "No Object to return".
        /// </summary>
        public async Task<JObject> GetBaseInfoResult()
        {
            try
            {
                var response = await client.GetAsync(string.Format("http://{0}/getbaseinfo?connectionid={1}", IPAddress, ConnectionID));
                string jsonsRaw = await response.Content.ReadAsStringAsync();
                JObject resultContent = JObject.Parse(jsonsRaw);
                int resultValue = (int)resultContent["result"];
                if (resultValue == 0)
                {
                    return resultContent;
                }
                else if (resultValue > 0)
                {
                    JObject result = new JObject(new JProperty("message", ResultResponseMessage(resultValue)));
                    return result;
                }
                else
                {
                    JObject result = new JObject(new JProperty("message", "No Object to return"));
                    return result;
                }
            }
            catch (Exception ex)
            {
                // Callers can tell a failure from success only by finding "message" in place of
                // the device's fields.
                JObject result = new JObject(new JProperty("message", ex.Message));
                return result;
            }
        }
        /// <summary>
        /// Any nonzero code becomes "false", so the reason is not passed on; transport or parse
        /// failures give "Error : " text instead.
        /// </summary>
        public async Task<string> RebootDeviceResult()
        {
            try
            {
                var response = await client.GetAsync(string.Format("http://{0}/rebootdevice?connectionid={1}", IPAddress, ConnectionID));
                string jsonsRaw = await response.Content.ReadAsStringAsync();
                JObject resultContent = JObject.Parse(jsonsRaw);
                int resultValue = (int)resultContent["result"];
                if (resultValue == 0)
                {
                    return "true";
                }
                else
                {
                    return "false";
                }
            }
            catch (Exception ex)
            {
                return "Error : " + ex.Message;
            }
        }
        /// <summary>
        /// Uses the same three-way mapping of the result code as GetBaseInfoResult.
        /// </summary>
        public async Task<JObject> GetRollerCounterResult()
        {
            try
            {
                var response = await client.GetAsync(string.Format("http://{0}/getcounter?connectionid={1}", IPAddress, ConnectionID));
                string jsonsRaw = await response.Content.ReadAsStringAsync();
                JObject resultContent = JObject.Parse(jsonsRaw);
                int resultValue = (int)resultContent["result"];
                if (resultValue == 0)
                {
                    return resultContent;
                }
                else if(resultValue >0)
                {
                    JObject result = new JObject(new JProperty("message", ResultResponseMessage(resultValue)));
                    return result;
                }
                else
                {
                    JObject result = new JObject(new JProperty("message", "No Object to return"));
                    return result;
                }
            }
            catch (Exception ex)
            {
                JObject result = new JObject(new JProperty("message", ex.Message));
                return result;
            }
        }
        /// <summary>
        /// queryString is appended unchanged after "&amp;". It must already be one or more
        /// name=value pairs joined by "&amp;", e.g. carrying a value from LanguageToCode or
        /// ConvertTimeZoneToCode. The result is mapped as in GetBaseInfoResult.
        /// </summary>
        public async Task<JObject> ExecuteSetBaseInfo(string queryString)
        {
            try
            {
                var response = await client.GetAsync(string.Format("http://{0}/setbaseinfo?connectionid={1}&{2}", IPAddress, ConnectionID,queryString));
                string jsonsRaw = await response.Content.ReadAsStringAsync();
                JObject resultContent = JObject.Parse(jsonsRaw);
                int resultValue = (int)resultContent["result"];
                if (resultValue == 0)
                {
                    return resultContent;
                }
                else if (resultValue > 0)
                {
                    JObject result = new JObject(new JProperty("message", ResultResponseMessage(resultValue)));
                    return result;
                }
                else
                {
                    JObject result = new JObject(new JProperty("message", "No Object to return"));
                    return result;
                }
            }
            catch (Exception ex)
            {
                JObject result = new JObject(new JProperty("message", ex.Message));
                return result;
            }
        }
        /// <summary>
        /// Turns the device's positive result codes into display text, each starting "Error : ".
        /// Code 99 and any unlisted code, including 0 and negatives, all give the same
        /// unknown-error text.
        /// </summary>
        public string ResultResponseMessage(int resultValue)
        {
            string responseMessage = string.Empty;
            switch (resultValue)
            {
                case 1:
                    responseMessage = "Error : Connection ID is already in use.";
                    break;
                case 2:
                    responseMessage = "Error : Invalid Connection ID provided.";
                    break;
                case 3:
                    responseMessage = "Error : Device is currently scanning.";
                    break;
                case 4:
                    responseMessage = "Error : Device is currently not scanning";
                    break;
                case 5:
                    responseMessage = "Error : Not all Arugments has been passed.";
                    break;
                case 6:
                    responseMessage = "Error : Invalid parameter names passed.";
                    break;
                case 7:
                    responseMessage = "Error : Invalid parameter value passed.";
                    break;
                case 8:
                    responseMessage = "Error : Invalid API being used.";
                    break;
                case 9:
                    responseMessage = "Error : Invalid device specified";
                    break;
                case 10:
                    responseMessage = "Error : Communication failure.";
                    break;
                case 11:
                    responseMessage = "Error : Not enough Memory.";
                    break;
                case 12:
                    responseMessage = "Error : File Cannot be overwritten.";
                    break;
                case 13:
                    responseMessage = "Error : File is read only.";
                    break;
                case 14:
                    responseMessage = "Error : File or folder does not exist";
                    break;
                case 15:
                    responseMessage = "Error : Directory Not Empty";
                    break;
                case 99:
                    responseMessage = "Error : Unkown Error";
                    break;
                default:
                    responseMessage = "Error : Unkown Error";
                    break;
            }
            return responseMessage;
        }
        /// <summary>
        /// The language name must match exactly, case included, and an unlisted name gives an empty
        /// string. For example, ("English", any type) gives "0409", and ("Arabic", "SF330") gives
        /// "Error - Not Supported Language", whose separator differs from the "Error : " prefix
        /// used elsewhere.
        /// </summary>
        public string LanguageToCode(string lang, string deviceType)
        {
            string langCode = string.Empty;
            switch (lang)
            {
                case "Japanese":
                    langCode = "0411";
                    break;
                case "English":
                    langCode = "0409";
                    break;
                case "French":
                    langCode = "040C";
                    break;
                case "Italian":
                    langCode = "0410";
                    break;
                case "German":
                    langCode = "0407";
                    break;
                case "Spanish":
                    langCode = "040A";
                    break;
                case "Dutch":
                    langCode = "0413";
                    break;
                case "Russian":
                    langCode = "0419";
                    break;
                case "Turkish":
                    langCode = "041F";
                    break;
                case "Portuguese":
                    langCode = "0416";
                    break;
                case "Arabic":
                    langCode = "0401";
                    break;
            }
            // This check runs after the switch, so for SF330 it overrides a code the switch
            // already found.
            if (deviceType == "SF330")
            {
                if (lang == "Portuguese" || lang == "Arabic")
                {
                    return "Error - Not Supported Language";
                }
            }

            return langCode;
        }
        /// <summary>
        /// The scanner's code for a time zone of Data/scanfrontTimeZones.json (given by its id there,
        /// e.g. "W. Europe Standard Time"), as setbaseinfo's timezone takes it: the id without
        /// "Standard ", e.g. "W. Europe Time" ("Central Time(Mexico)" for the Mexico zones). A zone
        /// not in the file gives an empty string, like LanguageToCode.
        /// </summary>
        public string ConvertTimeZoneToCode(string timezone)
        {
            try
            {
                // The file is read and parsed on every call from Data under the current working
                // directory, so the result depends on where the process was started. A missing or
                // malformed file, or one without a "countries" array, ends in "Error : " text.
                JObject timeZoneData = JObject.Parse(System.IO.File.ReadAllText(System.IO.Path.Combine(Environment.CurrentDirectory, "Data", "scanfrontTimeZones.json")));
                foreach (JToken zone in timeZoneData["countries"])
                    if ((string)zone["timezone"] == timezone)
                        return timezone.Replace("Standard ", "").Replace(" (", "(");
                return string.Empty;
            }
            catch (Exception ex)
            {
                return "Error : " + ex.Message;
            }

        }


    }
}
