// Stand-in for one Canon ScanFront scanner (a device that can't be had): the JSON API that
// ScanFrontLib's ScanFrontAPI calls (/connect, /getbaseinfo, /setbaseinfo, /getserialnumber,
// /getcounter, /rebootdevice, /disconnect). It stores the settings it is sent and answers with them,
// and shows them as JSON on /standin/state.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using Newtonsoft.Json.Linq;

namespace DeviceStandIn
{
    public class ScanFrontDevice
    {
        // Settings the scanner knows; the numeric ones must be sent as whole numbers.
        static readonly string[] Numeric = { "dnsserver", "summertime", "day", "month", "year", "hour", "minute", "externalserver", "noreboot", "browsertimeout", "ntpserver" };
        static readonly string[] Text = { "timezone", "primarydns", "serverurl", "primaryntp" };

        readonly JObject settings;
        readonly string serialNumber;
        readonly int rollerCounter;
        string connectionId;
        int reboots;

        public ScanFrontDevice(string address)
        {
            string n = address.Substring(address.LastIndexOf('.') + 1).PadLeft(2, '0');
            serialNumber = "SF4000" + n;
            rollerCounter = 12000 + int.Parse(n);
            settings = new JObject
            {
                ["devicename"] = "ScanFront 400 (" + address + ")", ["macaddress"] = "00:00:85:00:00:" + n,
                ["dnsserver"] = 0, ["primarydns"] = "", ["timezone"] = "", ["summertime"] = 0,
                ["day"] = 1, ["month"] = 1, ["year"] = 2020, ["hour"] = 0, ["minute"] = 0,
                ["externalserver"] = 0, ["serverurl"] = "", ["noreboot"] = 1,
                ["browsertimeout"] = 600, ["ntpserver"] = 0, ["primaryntp"] = "",
            };
        }

        public void Handle(HttpListenerContext context)
        {
            string path = context.Request.Url.AbsolutePath;
            var query = context.Request.QueryString;
            JObject reply;
            if (path == "/standin/state")
            {
                // What the scanner holds now, for tries and tests (needs no connection).
                reply = new JObject { ["reboots"] = reboots, ["serialnumber"] = serialNumber };
                reply.Merge(settings);
            }
            else if (path == "/connect")
            {
                // A new connection replaces the previous one, whose id is no longer valid.
                connectionId = Guid.NewGuid().ToString("N").Substring(0, 8);
                reply = new JObject { ["result"] = 0, ["connectionid"] = connectionId };
            }
            else if (connectionId == null || query["connectionid"] != connectionId)
                reply = new JObject { ["result"] = 2 };
            else
                switch (path)
                {
                    case "/getbaseinfo":
                        reply = new JObject { ["result"] = 0, ["reboots"] = reboots };
                        reply.Merge(settings);
                        break;
                    case "/getserialnumber":
                        reply = new JObject { ["result"] = 0, ["serialnumber"] = serialNumber };
                        break;
                    case "/getcounter":
                        reply = new JObject { ["result"] = 0, ["rollercounter"] = rollerCounter };
                        break;
                    case "/setbaseinfo":
                        reply = new JObject { ["result"] = SetBaseInfo(query) };
                        break;
                    case "/rebootdevice":
                        reboots++;
                        connectionId = null;
                        reply = new JObject { ["result"] = 0 };
                        break;
                    case "/disconnect":
                        connectionId = null;
                        reply = new JObject { ["result"] = 0 };
                        break;
                    default:
                        reply = new JObject { ["result"] = 8 };
                        break;
                }
            Http.Send(context, 200, "application/json", reply.ToString());
        }

        /// <summary>Checks every parameter first (6: unknown name, 7: bad value), then stores them all.</summary>
        int SetBaseInfo(System.Collections.Specialized.NameValueCollection query)
        {
            var values = new Dictionary<string, JToken>();
            foreach (string name in query.AllKeys.Where(k => !string.IsNullOrEmpty(k) && k != "connectionid"))
            {
                if (Numeric.Contains(name))
                {
                    if (!int.TryParse(query[name], out int number)) return 7;
                    values[name] = number;
                }
                else if (Text.Contains(name))
                    values[name] = query[name];
                else
                    return 6;
            }
            if (values.Count == 0) return 5;
            foreach (var pair in values) settings[pair.Key] = pair.Value;
            return 0;
        }
    }
}
