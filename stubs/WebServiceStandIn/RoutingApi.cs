// Stand-in for the routing REST API that RalnoTor's RESTAPIClient posts its APIObject to (and
// that RestAPI_Connector calls): <prefix>api/GetList runs a stored procedure when its text names one
// and a query otherwise, api/GetListSQL a query, api/GenericQueryInLine a command or a single value;
// each answers a DataSet as JSON.
// A GET takes SQL and ConnectionString from the query string. Basic credentials are checked.
using System;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Practices.EnterpriseLibrary.Data;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace WebServiceStandIn
{
    public static class RoutingApi
    {
        // RalnoTor's SCLdbQueryType: ExecuteDataSet = 0, ExecuteScalar = 1, ExecuteNonQuery = 2.
        const int ExecuteScalar = 1;

        public static void Handle(HttpListenerContext context)
        {
            string expected = "Basic " + Convert.ToBase64String(Encoding.GetEncoding("ISO-8859-1").GetBytes(
                ConfigurationManager.AppSettings["ApiUser"] + ":" + ConfigurationManager.AppSettings["ApiKey"]));
            if (context.Request.Headers["Authorization"] != expected)
            {
                Error(context, 401, "The user name or authentication key is not accepted.");
                return;
            }

            string operation = context.Request.Url.AbsolutePath.Substring("/api/".Length);
            JObject request = context.Request.HttpMethod == "POST"
                ? JObject.Parse(Program.ReadBody(context.Request))
                : new JObject { ["SQL"] = context.Request.QueryString["SQL"], ["ConnectionString"] = context.Request.QueryString["ConnectionString"] };
            try
            {
                Database db = Program.OpenDatabase((string)request["ConnectionString"]);
                string sql = (string)request["SQL"];
                if (string.IsNullOrWhiteSpace(sql)) throw new ArgumentException("SQL is empty.");
                DbCommand command;
                switch (operation)
                {
                    case "GetList":
                        command = Regex.IsMatch(sql.Trim(), @"^[\w.\[\]]+$") ? db.GetStoredProcCommand(sql.Trim()) : db.GetSqlStringCommand(sql);
                        break;
                    case "GetListSQL":
                    case "GenericQueryInLine": command = db.GetSqlStringCommand(sql); break;
                    default: Error(context, 404, "No operation " + operation + "."); return;
                }
                if (request["Param"] is JArray parameters)
                    foreach (JObject p in parameters)
                        db.AddInParameter(command, (string)p["Name"], (DbType)(int)p["Type"], p["Value"]?.ToObject<object>());

                DataSet result;
                if (operation != "GenericQueryInLine")
                {
                    result = db.ExecuteDataSet(command);
                }
                else
                {
                    result = new DataSet();
                    DataTable table = result.Tables.Add("Table");
                    if ((int?)request["QueryType"] == ExecuteScalar)
                    {
                        table.Columns.Add("Value", typeof(object));
                        table.Rows.Add(db.ExecuteScalar(command));
                    }
                    else
                    {
                        table.Columns.Add("RowsAffected", typeof(int));
                        table.Rows.Add(db.ExecuteNonQuery(command));
                    }
                }
                Program.Send(context, 200, "application/json", JsonConvert.SerializeObject(result));
            }
            catch (Exception ex)
            {
                Error(context, 500, ex.Message);
            }
        }

        static void Error(HttpListenerContext context, int status, string message)
            => Program.Send(context, status, "application/json", JsonConvert.SerializeObject(new { ErrorMessage = message }));
    }
}
