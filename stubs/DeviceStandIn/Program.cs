// Stand-in for the devices and the licence portal that ScanFrontLib talks to (hosts that can't be
// had here): one HttpListener on loopback addresses only, handing each request to the device or
// portal that owns the address it came in on.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading.Tasks;

namespace DeviceStandIn
{
    public static class Program
    {
        // MFPs on 127.0.0.2-9:8000, the authentication modes in turn (no authentication, user/admin
        // login, department ID, universal login; Scan2x already installed on the first and third),
        // ScanFronts on 127.0.0.11-14:8081, the licence portal on 127.0.0.1:8090.
        public const int MfpPort = 8000, ScanFrontPort = 8081, PortalPort = 8090;

        public static int Main(string[] args)
        {
            string[] modes = { "none", "useradmin", "deptid", "universal" };
            var mfps = new Dictionary<string, MfpDevice>();
            for (int n = 2; n <= 9; n++)
                mfps["127.0.0." + n] = new MfpDevice("127.0.0." + n, modes[(n - 2) % 4], n % 2 == 0);
            var scanFronts = new Dictionary<string, ScanFrontDevice>();
            for (int n = 11; n <= 14; n++)
                scanFronts["127.0.0." + n] = new ScanFrontDevice("127.0.0." + n);
            var portal = new LicencePortal();

            var listener = new HttpListener();
            foreach (string ip in mfps.Keys) listener.Prefixes.Add($"http://{ip}:{MfpPort}/");
            foreach (string ip in scanFronts.Keys) listener.Prefixes.Add($"http://{ip}:{ScanFrontPort}/");
            listener.Prefixes.Add($"http://127.0.0.1:{PortalPort}/");
            listener.Start();
            Console.WriteLine("Device stand-in ready: MFPs {0} on port {1}, ScanFronts {2} on port {3}, licence portal http://127.0.0.1:{4}/lms/license/",
                string.Join(", ", mfps.Keys), MfpPort, string.Join(", ", scanFronts.Keys), ScanFrontPort, PortalPort);

            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                Task.Run(() =>
                {
                    try
                    {
                        string ip = context.Request.LocalEndPoint.Address.ToString();
                        int port = context.Request.LocalEndPoint.Port;
                        if (port == MfpPort && mfps.TryGetValue(ip, out MfpDevice mfp)) { lock (mfp) mfp.Handle(context); }
                        else if (port == ScanFrontPort && scanFronts.TryGetValue(ip, out ScanFrontDevice sf)) { lock (sf) sf.Handle(context); }
                        else if (port == PortalPort) portal.Handle(context);
                        else Http.Send(context, 404, "text/plain", "Not found");
                    }
                    catch (Exception ex)
                    {
                        Console.Error.WriteLine(ex);
                        try { Http.Send(context, 500, "text/plain", ex.Message); } catch { }
                    }
                });
            }
        }
    }

    /// <summary>Small helpers for reading forms and writing replies.</summary>
    public static class Http
    {
        public static void Send(HttpListenerContext context, int status, string contentType, string body)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(body);
            context.Response.StatusCode = status;
            context.Response.ContentType = contentType + "; charset=utf-8";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.OutputStream.Close();
        }

        public static void Redirect(HttpListenerContext context, string location)
        {
            context.Response.StatusCode = 302;
            context.Response.RedirectLocation = location;
            context.Response.OutputStream.Close();
        }

        public static string Page(string title, string body)
        {
            return "<!DOCTYPE html><html><head><meta charset=\"utf-8\"><title>" + Encode(title) + "</title></head><body>" + body + "</body></html>";
        }

        public static string Encode(string text) => WebUtility.HtmlEncode(text ?? "");

        /// <summary>
        /// Fields of a posted form, urlencoded or multipart. For a file part the value is the file
        /// name the browser sent ("" when no file was chosen).
        /// </summary>
        public static Dictionary<string, string> Form(HttpListenerRequest request)
        {
            var fields = new Dictionary<string, string>();
            if (!request.HasEntityBody) return fields;
            string contentType = request.ContentType ?? "";
            if (contentType.StartsWith("multipart/form-data"))
            {
                // Latin-1 keeps every byte of uploaded files as one character.
                string body;
                using (var reader = new StreamReader(request.InputStream, Encoding.GetEncoding("ISO-8859-1")))
                    body = reader.ReadToEnd();
                string boundary = "--" + contentType.Substring(contentType.IndexOf("boundary=") + 9).Trim('"');
                foreach (string part in body.Split(new[] { boundary }, StringSplitOptions.RemoveEmptyEntries))
                {
                    Match header = Regex.Match(part, "name=\"([^\"]*)\"(; filename=\"([^\"]*)\")?");
                    int start = part.IndexOf("\r\n\r\n");
                    if (!header.Success || start < 0) continue;
                    string value = header.Groups[2].Success ? header.Groups[3].Value : part.Substring(start + 4).TrimEnd('\r', '\n');
                    fields[header.Groups[1].Value] = Encoding.UTF8.GetString(Encoding.GetEncoding("ISO-8859-1").GetBytes(value));
                }
            }
            else
            {
                string body;
                using (var reader = new StreamReader(request.InputStream, Encoding.UTF8))
                    body = reader.ReadToEnd();
                var parsed = System.Web.HttpUtility.ParseQueryString(body);
                foreach (string key in parsed.AllKeys)
                    if (key != null) fields[key] = parsed[key];
            }
            return fields;
        }

        public static string Get(this Dictionary<string, string> fields, string name)
        {
            return fields.TryGetValue(name, out string value) ? value : "";
        }
    }
}
