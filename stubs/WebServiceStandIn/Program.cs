// Stand-in for the web services the libraries call (not to be had here): the dVWS SOAP service
// behind DraveVel's BRIVOBEX_WS proxy and the routing REST API behind RalnoTor's RESTAPIClient.
// One HttpListener on loopback; the queries run against MariaDB through the Enterprise Library
// stand-in, as the libraries' own data layer does.
using System;
using System.Configuration;
using System.IO;
using System.Net;
using System.Text;
using System.Threading.Tasks;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace WebServiceStandIn
{
    public static class Program
    {
        public static int Main()
        {
            string prefix = ConfigurationManager.AppSettings["Prefix"];
            var listener = new HttpListener();
            listener.Prefixes.Add(prefix);
            listener.Start();
            Console.WriteLine("Web service stand-in ready: SOAP {0}dVWS.asmx, routing API {0}api/", prefix);
            while (true)
            {
                HttpListenerContext context = listener.GetContext();
                Task.Run(() =>
                {
                    try
                    {
                        string path = context.Request.Url.AbsolutePath;
                        if (path.Equals("/dVWS.asmx", StringComparison.OrdinalIgnoreCase)) SoapService.Handle(context);
                        else if (path.StartsWith("/api/", StringComparison.OrdinalIgnoreCase)) RoutingApi.Handle(context);
                        else Send(context, 404, "text/plain", "Not found");
                    }
                    catch (Exception ex)
                    {
                        Console.Error.WriteLine(ex);
                        try { Send(context, 500, "text/plain", ex.Message); } catch { }
                    }
                });
            }
        }

        /// <summary>
        /// The database named by a connection name of this program's .config (empty: BRIVOBEXDefaultDB),
        /// or by a connection string given as it is.
        /// </summary>
        public static Database OpenDatabase(string nameOrConnectionString)
        {
            if (string.IsNullOrWhiteSpace(nameOrConnectionString)) return DatabaseFactory.CreateDatabase("BRIVOBEXDefaultDB");
            if (nameOrConnectionString.Contains("=")) return new Microsoft.Practices.EnterpriseLibrary.Data.Sql.SqlDatabase(nameOrConnectionString);
            return DatabaseFactory.CreateDatabase(nameOrConnectionString);
        }

        public static string ReadBody(HttpListenerRequest request)
        {
            using (var reader = new StreamReader(request.InputStream, Encoding.UTF8))
                return reader.ReadToEnd();
        }

        public static void Send(HttpListenerContext context, int status, string contentType, string body)
        {
            byte[] bytes = Encoding.UTF8.GetBytes(body);
            context.Response.StatusCode = status;
            context.Response.ContentType = contentType + "; charset=utf-8";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
            context.Response.OutputStream.Close();
        }
    }
}
