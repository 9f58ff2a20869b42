// Stand-in for the dVWS SOAP web service (document/literal, wrapped) that DraveVel's BRIVOBEX_WS
// proxy calls, with the WSDL that RalnoTor's BRIVOBEXWebserviceConnector reads. It serves the
// operations that run the callers' queries; the product-specific ones of the proxy (LoadAreas,
// LoadConsultants, LoadCoordinators, LoadProducts, CalcCommSplit) have no data here and are
// answered with a SOAP fault.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using Microsoft.Practices.EnterpriseLibrary.Data;

namespace WebServiceStandIn
{
    public static class SoapService
    {
        const string Ns = "http://services.example/webservices/";
        const string SoapNs = "http://schemas.xmlsoap.org/soap/envelope/";
        const string XsiNs = "http://www.w3.org/2001/XMLSchema-instance";
        const string XsdNs = "http://www.w3.org/2001/XMLSchema";

        public static void Handle(HttpListenerContext context)
        {
            if (context.Request.HttpMethod == "GET")
            {
                if ((context.Request.Url.Query ?? "").TrimStart('?').Equals("wsdl", StringComparison.OrdinalIgnoreCase))
                    Program.Send(context, 200, "text/xml", Wsdl(context.Request.Url.GetLeftPart(UriPartial.Path)));
                else
                    Program.Send(context, 200, "text/plain", "dVWS stand-in: ask ?WSDL for the service description.");
                return;
            }

            XmlElement call;
            try
            {
                var request = new XmlDocument();
                request.LoadXml(Program.ReadBody(context.Request));
                XmlElement body = request.DocumentElement?.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.LocalName == "Body" && e.NamespaceURI == SoapNs)
                                  ?? throw new Exception("The request is not a SOAP 1.1 envelope.");
                call = body.ChildNodes.OfType<XmlElement>().FirstOrDefault() ?? throw new Exception("The SOAP body is empty.");
            }
            catch (Exception ex)
            {
                Fault(context, "soap:Client", ex.Message);
                return;
            }

            string op = call.LocalName;
            if (call.NamespaceURI != Ns || !Operations.Contains(op))
            {
                Fault(context, "soap:Client", "Server did not recognize the value of the request element: " + op + ".");
                return;
            }
            try
            {
                switch (op)
                {
                    case "HelloWorld":
                        Reply(context, op, "Hello World");
                        break;
                    case "GenericQuery_SP":
                        Reply(context, op, Run(call, "SPName", CommandType.StoredProcedure).ExecuteDataSet());
                        break;
                    case "GenericInsertUpdate_SP":
                        Reply(context, op, Run(call, "SPName", CommandType.StoredProcedure).ExecuteObject(), typeof(object));
                        break;
                    case "GenericQuery_InLine":
                        Reply(context, op, Run(call, "inQuery", CommandType.Text).ExecuteDataSet());
                        break;
                    case "GenericSQLInsertUpdate_InLine":
                        Reply(context, op, Convert.ToInt32(Run(call, "inQuery", CommandType.Text).ExecuteObject()));
                        break;
                    case "GetList":
                        Reply(context, op, Run(call, "strProcName", CommandType.StoredProcedure).ExecuteDataSet().Tables[0]);
                        break;
                    case "GetListSQL":
                        Reply(context, op, Run(call, "strQuery", CommandType.Text).ExecuteDataSet().Tables[0]);
                        break;
                }
            }
            catch (Exception ex)
            {
                Fault(context, "soap:Server", ex.Message);
            }
        }

        static readonly string[] Operations =
            { "HelloWorld", "GenericQuery_SP", "GenericInsertUpdate_SP", "GenericQuery_InLine", "GenericSQLInsertUpdate_InLine", "GetList", "GetListSQL" };

        /// <summary>A command of a call: its text, database, query type and SQLParams.</summary>
        sealed class Command
        {
            public Database Db;
            public DbCommand DbCommand;
            public string QueryType = "ExecuteDataSet";
            public readonly List<string> Outputs = new List<string>();

            public DataSet ExecuteDataSet()
            {
                DataSet result = Db.ExecuteDataSet(DbCommand);
                if (result.Tables.Count == 0) result.Tables.Add("Table");
                return result;
            }

            /// <summary>The first output parameter when there is one, else the scalar or the rows affected.</summary>
            public object ExecuteObject()
            {
                object result = QueryType == "ExecuteScalar" ? Db.ExecuteScalar(DbCommand) : Db.ExecuteNonQuery(DbCommand);
                if (Outputs.Count > 0) result = Db.GetParameterValue(DbCommand, Outputs[0]);
                return result is DBNull ? null : result;
            }
        }

        static Command Run(XmlElement call, string textParameter, CommandType type)
        {
            var command = new Command();
            command.Db = Program.OpenDatabase(Child(call, "DBName")?.InnerText ?? Child(call, "inDBConnectionName")?.InnerText);
            string text = Child(call, textParameter)?.InnerText;
            if (string.IsNullOrWhiteSpace(text)) throw new ArgumentException(textParameter + " is empty.");
            command.DbCommand = type == CommandType.StoredProcedure ? command.Db.GetStoredProcCommand(text) : command.Db.GetSqlStringCommand(text);
            command.QueryType = Child(call, "inQueryType")?.InnerText ?? command.QueryType;

            XmlElement parameters = Child(call, "Params");
            if (parameters != null)
            {
                foreach (XmlElement p in parameters.ChildNodes.OfType<XmlElement>())
                {
                    string name = Child(p, "ParamName")?.InnerText;
                    if (string.IsNullOrEmpty(name)) continue;
                    if (!Enum.TryParse(Child(p, "ParamType")?.InnerText ?? "", true, out DbType dbType)) dbType = DbType.String;
                    Enum.TryParse(Child(p, "ParamDirection")?.InnerText ?? "", true, out ParameterDirection direction);
                    XmlElement value = Child(p, "ParamValue");
                    bool isNull = value == null || value.GetAttribute("nil", XsiNs) == "true";
                    if (direction == ParameterDirection.Output || direction == ParameterDirection.InputOutput)
                    {
                        command.Db.AddOutParameter(command.DbCommand, name, dbType, 4000);
                        command.Outputs.Add(name);
                    }
                    else
                    {
                        command.Db.AddInParameter(command.DbCommand, name, dbType, isNull ? (object)DBNull.Value : value.InnerText);
                    }
                }
            }
            return command;
        }

        static XmlElement Child(XmlElement parent, string localName)
            => parent.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.LocalName == localName);

        /// <summary>The &lt;op&gt;Response element with its &lt;op&gt;Result, written as XmlSerializer writes the declared type.</summary>
        static void Reply(HttpListenerContext context, string op, object result, Type type = null)
        {
            Envelope(context, 200, w =>
            {
                w.WriteStartElement(op + "Response", Ns);
                if (result != null)
                {
                    type = type ?? result.GetType();
                    var namespaces = new XmlSerializerNamespaces();
                    namespaces.Add("", Ns);
                    new XmlSerializer(type, new XmlRootAttribute(op + "Result") { Namespace = Ns }).Serialize(w, result, namespaces);
                }
                w.WriteEndElement();
            });
        }

        static void Fault(HttpListenerContext context, string code, string message)
        {
            Envelope(context, 500, w =>
            {
                w.WriteStartElement("soap", "Fault", SoapNs);
                w.WriteElementString("faultcode", code);
                w.WriteElementString("faultstring", message);
                w.WriteElementString("detail", "");
                w.WriteEndElement();
            });
        }

        static void Envelope(HttpListenerContext context, int status, Action<XmlWriter> writeBody)
        {
            var text = new StringBuilder();
            using (XmlWriter w = XmlWriter.Create(new StringWriter(text), new XmlWriterSettings { OmitXmlDeclaration = true }))
            {
                w.WriteStartElement("soap", "Envelope", SoapNs);
                w.WriteAttributeString("xmlns", "xsi", null, XsiNs);
                w.WriteAttributeString("xmlns", "xsd", null, XsdNs);
                w.WriteStartElement("soap", "Body", SoapNs);
                writeBody(w);
                w.WriteEndElement();
                w.WriteEndElement();
            }
            Program.Send(context, status, "text/xml", "<?xml version=\"1.0\" encoding=\"utf-8\"?>" + text);
        }

        // Element shapes of the served operations: the request's parameters and the response's result.
        const string DataSetType = "<s:complexType><s:sequence><s:element ref=\"s:schema\" /><s:any /></s:sequence></s:complexType>";
        const string DataTableType = "<s:complexType><s:sequence><s:any minOccurs=\"0\" maxOccurs=\"unbounded\" namespace=\"http://www.w3.org/2001/XMLSchema\" processContents=\"lax\" />" +
                                     "<s:any minOccurs=\"1\" namespace=\"urn:schemas-microsoft-com:xml-diffgram-v1\" processContents=\"lax\" /></s:sequence></s:complexType>";
        const string SpParameters = "<s:element minOccurs=\"1\" maxOccurs=\"1\" name=\"inQueryType\" type=\"tns:SCLdbQueryType\" />" +
                                    "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"SPName\" type=\"s:string\" />" +
                                    "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"Params\" type=\"tns:ArrayOfSQLParams\" />" +
                                    "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"DBName\" type=\"s:string\" />";
        const string InLineParameters = "<s:element minOccurs=\"1\" maxOccurs=\"1\" name=\"inQueryType\" type=\"tns:SCLdbQueryType\" />" +
                                        "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"inQuery\" type=\"s:string\" />" +
                                        "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"DBName\" type=\"s:string\" />";

        static readonly (string Op, string Input, string Result)[] Shapes =
        {
            ("HelloWorld", "", "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"HelloWorldResult\" type=\"s:string\" />"),
            ("GenericQuery_SP", SpParameters, "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"GenericQuery_SPResult\">" + DataSetType + "</s:element>"),
            ("GenericInsertUpdate_SP", SpParameters, "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"GenericInsertUpdate_SPResult\" />"),
            ("GenericQuery_InLine", InLineParameters, "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"GenericQuery_InLineResult\">" + DataSetType + "</s:element>"),
            ("GenericSQLInsertUpdate_InLine", InLineParameters, "<s:element minOccurs=\"1\" maxOccurs=\"1\" name=\"GenericSQLInsertUpdate_InLineResult\" type=\"s:int\" />"),
            ("GetList", "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"strProcName\" type=\"s:string\" /><s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"inDBConnectionName\" type=\"s:string\" />",
                "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"GetListResult\">" + DataTableType + "</s:element>"),
            ("GetListSQL", "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"strQuery\" type=\"s:string\" /><s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"inDBConnectionName\" type=\"s:string\" />",
                "<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"GetListSQLResult\">" + DataTableType + "</s:element>"),
        };

        static string Wsdl(string address)
        {
            var w = new StringBuilder();
            w.Append("<?xml version=\"1.0\" encoding=\"utf-8\"?>");
            w.Append("<wsdl:definitions xmlns:soap=\"http://schemas.xmlsoap.org/wsdl/soap/\" xmlns:s=\"http://www.w3.org/2001/XMLSchema\" ");
            w.Append("xmlns:tns=\"" + Ns + "\" xmlns:wsdl=\"http://schemas.xmlsoap.org/wsdl/\" targetNamespace=\"" + Ns + "\">");
            w.Append("<wsdl:types><s:schema elementFormDefault=\"qualified\" targetNamespace=\"" + Ns + "\">");
            foreach (var shape in Shapes)
            {
                w.Append("<s:element name=\"" + shape.Op + "\"><s:complexType>" + (shape.Input == "" ? "" : "<s:sequence>" + shape.Input + "</s:sequence>") + "</s:complexType></s:element>");
                w.Append("<s:element name=\"" + shape.Op + "Response\"><s:complexType><s:sequence>" + shape.Result + "</s:sequence></s:complexType></s:element>");
            }
            w.Append("<s:simpleType name=\"SCLdbQueryType\"><s:restriction base=\"s:string\"><s:enumeration value=\"ExecuteDataSet\" />");
            w.Append("<s:enumeration value=\"ExecuteScalar\" /><s:enumeration value=\"ExecuteNonQuery\" /></s:restriction></s:simpleType>");
            w.Append("<s:complexType name=\"ArrayOfSQLParams\"><s:sequence><s:element minOccurs=\"0\" maxOccurs=\"unbounded\" name=\"SQLParams\" nillable=\"true\" type=\"tns:SQLParams\" /></s:sequence></s:complexType>");
            w.Append("<s:complexType name=\"SQLParams\"><s:sequence><s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"ParamName\" type=\"s:string\" />");
            w.Append("<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"ParamType\" type=\"s:string\" /><s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"ParamDirection\" type=\"s:string\" />");
            w.Append("<s:element minOccurs=\"0\" maxOccurs=\"1\" name=\"ParamValue\" /></s:sequence></s:complexType>");
            w.Append("</s:schema></wsdl:types>");
            foreach (var shape in Shapes)
            {
                w.Append("<wsdl:message name=\"" + shape.Op + "SoapIn\"><wsdl:part name=\"parameters\" element=\"tns:" + shape.Op + "\" /></wsdl:message>");
                w.Append("<wsdl:message name=\"" + shape.Op + "SoapOut\"><wsdl:part name=\"parameters\" element=\"tns:" + shape.Op + "Response\" /></wsdl:message>");
            }
            w.Append("<wsdl:portType name=\"dVWSSoap\">");
            foreach (var shape in Shapes)
                w.Append("<wsdl:operation name=\"" + shape.Op + "\"><wsdl:input message=\"tns:" + shape.Op + "SoapIn\" /><wsdl:output message=\"tns:" + shape.Op + "SoapOut\" /></wsdl:operation>");
            w.Append("</wsdl:portType><wsdl:binding name=\"dVWSSoap\" type=\"tns:dVWSSoap\"><soap:binding transport=\"http://schemas.xmlsoap.org/soap/http\" />");
            foreach (var shape in Shapes)
                w.Append("<wsdl:operation name=\"" + shape.Op + "\"><soap:operation soapAction=\"" + Ns + shape.Op + "\" style=\"document\" />" +
                         "<wsdl:input><soap:body use=\"literal\" /></wsdl:input><wsdl:output><soap:body use=\"literal\" /></wsdl:output></wsdl:operation>");
            w.Append("</wsdl:binding><wsdl:service name=\"dVWS\"><wsdl:port name=\"dVWSSoap\" binding=\"tns:dVWSSoap\">");
            w.Append("<soap:address location=\"" + SecurityElementEscape(address) + "\" /></wsdl:port></wsdl:service></wsdl:definitions>");
            return w.ToString();
        }

        static string SecurityElementEscape(string text) => System.Security.SecurityElement.Escape(text);
    }
}
