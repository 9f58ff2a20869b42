// Stand-in for one Canon MFP (a device that can't be had): its Remote UI (login by the device's
// authentication mode, portal page, settings, date/time, Scan2X configuration) and its Service
// Management Service (MEAP application install, distribution install), with the page structure,
// element ids and flows ScanFrontLib's MultiFunctionDeviceAPI drives. It keeps the device's state
// and shows it on the portal page and as JSON on /standin/state. Every uploaded licence is refused.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Text;
using Newtonsoft.Json;

namespace DeviceStandIn
{
    public class MfpDevice
    {
        public const string UserName = "admin", Password = "admin";
        const string Scan2x = "Scan2x";

        public string Address { get; }
        /// <summary>"none", "useradmin", "deptid" or "universal".</summary>
        public string Authentication { get; }
        public string Name { get; } = "iR-ADV C5535";
        public string Serial { get; }
        public string Mac { get; }
        public string Generation { get; } = "Gen3";
        public List<string> Applications { get; } = new List<string> { "Send" };
        public string ConnectionType { get; set; } = "server";
        public string ServerUrl { get; set; } = "";
        public string AuthKey { get; set; } = "";
        public string UnitId { get; set; } = "";
        public string TimeZone { get; set; } = "UTC-05:00";
        public bool SummerTime { get; set; }
        public string Language { get; set; } = "English";
        public DateTime DateTime => clock + (DateTime.UtcNow - clockSetAt);

        DateTime clock = new DateTime(2020, 1, 1, 0, 0, 0);
        DateTime clockSetAt = DateTime.UtcNow;
        readonly HashSet<string> sessions = new HashSet<string>();
        string pendingApplication, pendingLicence;

        static readonly string[] Languages = { "English", "French", "German", "Italian", "Spanish", "Dutch", "Japanese" };
        static readonly string[] Offsets = { "-12:00", "-11:00", "-10:00", "-09:30", "-09:00", "-08:00", "-07:00", "-06:00", "-05:00", "-04:00", "-03:30", "-03:00", "-02:00", "-01:00", "+00:00", "+01:00", "+02:00", "+03:00", "+03:30", "+04:00", "+04:30", "+05:00", "+05:30", "+05:45", "+06:00", "+06:30", "+07:00", "+08:00", "+08:45", "+09:00", "+09:30", "+10:00", "+10:30", "+11:00", "+12:00", "+12:45", "+13:00", "+14:00" };

        public MfpDevice(string address, string authentication, bool scan2xInstalled)
        {
            Address = address;
            Authentication = authentication;
            // Serial and MAC come from the text after the address's last dot, padded on the left
            // to two characters: an address ending in .7 gives XYZ00007 and 00:1E:8F:00:00:07. An
            // address with no dot uses its whole text. A real device's serial and MAC are fixed by
            // its hardware and do not follow its network address.
            string n = address.Substring(address.LastIndexOf('.') + 1).PadLeft(2, '0');
            Serial = "XYZ000" + n;
            Mac = "00:1E:8F:00:00:" + n;
            if (scan2xInstalled)
            {
                Applications.Add(Scan2x);
                ServerUrl = "http://scan2x.local/login.aspx";
                UnitId = "UNIT-" + n;
            }
        }

        public void Handle(HttpListenerContext context)
        {
            HttpListenerRequest request = context.Request;
            string path = request.Url.AbsolutePath.TrimEnd('/');
            bool post = request.HttpMethod == "POST";
            Dictionary<string, string> form = post ? Http.Form(request) : new Dictionary<string, string>();

            if (path == "/standin/state") { Http.Send(context, 200, "application/json", JsonConvert.SerializeObject(this, Formatting.Indented)); return; }
            if (path == "/login" && post) { Login(context, form); return; }
            if (path == "/logout")
            {
                Cookie cookie = request.Cookies["session"];
                if (cookie != null) sessions.Remove(cookie.Value);
                Http.Redirect(context, "/");
                return;
            }

            bool loggedIn = Authentication == "none" || (request.Cookies["session"] != null && sessions.Contains(request.Cookies["session"].Value));
            if (!loggedIn) { Html(context, LoginPage("")); return; }

            switch (path)
            {
                case "":
                case "/rps":
                    Html(context, RemotePage("Portal", PortalBody()));
                    return;
                case "/language":
                    if (Languages.Contains(request.QueryString["lang"])) Language = request.QueryString["lang"];
                    Http.Redirect(context, "/");
                    return;
                case "/settings":
                    Html(context, RemotePage("Settings/Registration", Navigation() + "<div id=\"contents\"><div><h2>Settings/Registration</h2></div><div><p>Select an item from the menu.</p></div></div>"));
                    return;
                case "/settings/timer":
                    Html(context, RemotePage("Timer/Energy Settings", Navigation() + "<div id=\"contents\"><div><h2>Timer/Energy Settings</h2></div><div><p>Settings for the timer, energy saving and the device clock.</p></div>"
                        + "<div><div><ul><li><a href=\"/settings/datetime\">Date/Time Settings</a></li><li><a href=\"/settings/timer\">Auto Sleep Time</a></li></ul></div></div></div>"));
                    return;
                case "/settings/datetime":
                    Html(context, RemotePage("Date/Time Settings", Navigation() + DateTimeForm(post ? SetDateTime(form) : "")));
                    return;
                case "/ConfigScan2X":
                    if (!Applications.Contains(Scan2x)) { Http.Send(context, 404, "text/html", Http.Page("Not Found", "<h2>Not Found</h2><p>Scan2X is not installed on this device.</p>")); return; }
                    Html(context, RemotePage("Scan2X Configuration", post ? SaveScan2xConfiguration(form) : Scan2xForm("")));
                    return;
                case "/sms/rls":
                    Html(context, SmsPage("MEAP Application Management", ApplicationManagement()));
                    return;
                case "/sms/rls/install":
                    Html(context, post ? InstallUpload(form) : SmsPage("Install MEAP Application", InstallForm()));
                    return;
                case "/sms/rls/confirm":
                    Html(context, InstallConfirmed());
                    return;
                case "/sms/cds":
                    Html(context, post ? DistributionApplications(form) : SmsPage("Register/Update Software",
                        "<form method=\"post\" action=\"/sms/cds\"><p>License Access Number: <input type=\"text\" name=\"LA1\" size=\"4\"> - <input type=\"text\" name=\"LA2\" size=\"4\"> - "
                        + "<input type=\"text\" name=\"LA3\" size=\"4\"> - <input type=\"text\" name=\"LA4\" size=\"4\"></p><p><input type=\"submit\" value=\"Next &gt;\"></p></form>"));
                    return;
                case "/sms/cds/install":
                    Html(context, DistributionAgreement(form));
                    return;
                case "/sms/cds/accept":
                    Html(context, DistributionInstall(form));
                    return;
                default:
                    Http.Send(context, 404, "text/html", Http.Page("Not Found", "<h2>Not Found</h2>"));
                    return;
            }
        }

        static void Html(HttpListenerContext context, string page) => Http.Send(context, 200, "text/html", page);

        // ---- Login, by authentication mode ----

        void Login(HttpListenerContext context, Dictionary<string, string> form)
        {
            string user = Authentication == "useradmin" ? form.Get("USERNAME") : Authentication == "deptid" ? form.Get("deptid") : form.Get("inputUsername");
            string password = Authentication == "useradmin" ? form.Get("PASSWORD_T") : Authentication == "deptid" ? form.Get("password") : form.Get("inputPassword");
            bool accepted = Authentication == "none" || (user == UserName && password == Password);
            if (accepted)
            {
                string session = Guid.NewGuid().ToString("N");
                sessions.Add(session);
                context.Response.AppendCookie(new Cookie("session", session, "/"));
            }
            // The user/admin login page posts by script and shows a refusal as an alert.
            if (Authentication == "useradmin") { Http.Send(context, 200, "text/plain", accepted ? "OK" : "The user name or password is incorrect."); return; }
            if (!accepted) { Html(context, LoginPage(Authentication == "deptid" ? "The Department ID or PIN is incorrect." : "Login failed. Check the user name and password.")); return; }
            Http.Redirect(context, "/");
        }

        string LoginPage(string error)
        {
            switch (Authentication)
            {
                case "useradmin":
                    return Http.Page("Login", "<form method=\"post\" action=\"/login\" onsubmit=\"return login(this);\"><div id=\"loginContents\"><div><table><tbody>"
                        + "<tr><th>Login Type:</th><td>User Authentication</td></tr><tr><th>Login Destination:</th><td>This Device</td></tr>"
                        + "<tr><th>User Name:</th><td><input type=\"text\" id=\"USERNAME\" name=\"USERNAME\"></td></tr>"
                        + "<tr><th>Password:</th><td><input type=\"password\" id=\"PASSWORD_T\" name=\"PASSWORD_T\"></td></tr></tbody></table></div>"
                        + "<div></div><div><fieldset><input type=\"submit\" name=\"LoginButton\" value=\"Log In\"></fieldset></div></div></form>"
                        + "<script>function login(f) { var x = new XMLHttpRequest(); x.open('POST', '/login', false); x.setRequestHeader('Content-Type', 'application/x-www-form-urlencoded');"
                        + " x.send('USERNAME=' + encodeURIComponent(f.USERNAME.value) + '&PASSWORD_T=' + encodeURIComponent(f.PASSWORD_T.value));"
                        + " if (x.responseText == 'OK') location.href = '/'; else alert(x.responseText); return false; }</script>");
                case "deptid":
                    return Http.Page("Login", "<form method=\"post\" action=\"/login\"><div id=\"loginContents\"><div><table><tbody>"
                        + "<tr><th>Department ID:</th><td><input type=\"text\" id=\"deptid\" name=\"deptid\"></td></tr>"
                        + "<tr><th>PIN:</th><td><input type=\"password\" id=\"password\" name=\"password\"></td></tr></tbody></table></div>"
                        + "<div><p>" + Http.Encode(error) + "</p></div><div><fieldset><input type=\"submit\" value=\"Log In\"" + PostNow("/login") + "></fieldset></div></div></form>");
                default:
                    return Http.Page("Login", "<div id=\"maincontainer\"><div><h1>Login</h1></div><div><div>"
                        + (error.Length > 0 ? "<h2><font color=\"red\">" + Http.Encode(error) + "</font></h2>" : "") + "</div></div>"
                        + "<div id=\"ulmDispacher\"><form method=\"post\" action=\"/login\"><p>User Name: <input type=\"text\" id=\"inputUsername\" name=\"inputUsername\"></p>"
                        + "<p>Password: <input type=\"password\" id=\"inputPassword\" name=\"inputPassword\"></p>"
                        + "<p><button type=\"submit\" id=\"widgetProfileSubmit\">Log In</button></p></form></div></div>");
            }
        }

        // ---- Remote UI ----

        string RemotePage(string title, string content)
        {
            var html = new StringBuilder("<div id=\"header\"><h1>Remote UI: " + Http.Encode(Name) + "</h1>");
            if (Authentication != "none")
                html.Append("<div id=\"authTools\"><p>Login User: " + UserName + "</p><p><a href=\"/logout\"><span>Log Out</span></a></p></div>");
            html.Append("<div id=\"languageSelectionModule\"><select id=\"Language\" name=\"Language\">");
            foreach (string language in Languages)
                html.Append("<option" + (language == Language ? " selected" : "") + ">" + language + "</option>");
            html.Append("</select> <a href=\"#\" onclick=\"location.href = '/language?lang=' + encodeURIComponent(document.getElementById('Language').value); return false;\">Display Language</a></div>");
            html.Append("<div id=\"navStandard\"><ul><li><a href=\"/\"><span>Status Monitor/Cancel</span></a></li><li><a href=\"/settings\"><span>Settings/Registration</span></a></li>"
                + "<li><a href=\"/sms/rls/\"><span>Service Management Service</span></a></li>");
            if (Applications.Contains(Scan2x))
                html.Append("<li><a href=\"/ConfigScan2X\"><span>Scan2X Configuration</span></a></li>");
            html.Append("</ul></div></div>").Append(content);
            return Http.Page(title, html.ToString());
        }

        string PortalBody()
        {
            Func<string, string, string> row = (name, value) => "<tr><th>" + name + "</th><td>" + Http.Encode(value) + "</td></tr>";
            return "<div id=\"productInformation\"><h4>Device Basic Information</h4><table><tbody>"
                + row("Device Name", Name) + row("Serial Number", Serial + " (" + Mac + ")") + row("Generation", Generation)
                + row("Authentication", Authentication) + row("Date/Time", DateTime.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture))
                + row("Time Zone", TimeZone + (SummerTime ? " (summer time)" : "")) + row("Language", Language)
                + row("Installed Applications", string.Join(", ", Applications))
                + row("Scan2X Connection", ConnectionType) + row("Scan2X Server", ServerUrl) + row("Scan2X Unit ID", UnitId)
                + "</tbody></table></div>";
        }

        static string Navigation()
        {
            return "<div id=\"navigation\"><ul><li><span>Preferences</span><ul><li><a href=\"/settings\">Display Settings</a></li>"
                + "<li><a href=\"/settings/timer\">Timer/Energy Settings</a></li><li><a href=\"/settings\">Network Settings</a></li></ul></li></ul></div>";
        }

        /// <summary>
        /// A submit button's click that posts its form at once (synchronously), before the form's own
        /// submission: the device has the values even when a page is opened right after the click.
        /// </summary>
        static string PostNow(string action) => " onclick=\"var x = new XMLHttpRequest(); x.open('POST', '" + action + "', false); "
            + "x.setRequestHeader('Content-Type', 'application/x-www-form-urlencoded'); x.send(new URLSearchParams(new FormData(this.form)).toString());\"";

        string DateTimeForm(string message)
        {
            var options = new StringBuilder();
            foreach (string offset in Offsets)
                options.Append("<option" + ("UTC" + offset == TimeZone ? " selected" : "") + ">UTC" + offset + "</option>");
            // The entry fields start empty; the device's clock is shown above them.
            return "<form method=\"post\" action=\"/settings/datetime\"><div id=\"contents\"><div><h2>Date/Time Settings</h2></div>"
                + "<div><p>Current Date/Time: " + DateTime.ToString("yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture) + " (" + TimeZone + ")</p><p>" + Http.Encode(message) + "</p></div>"
                + "<div><p>Date (MM/DD/YYYY): <input type=\"text\" id=\"SYS_DATE_m\" name=\"SYS_DATE_m\" size=\"2\"> / <input type=\"text\" id=\"SYS_DATE_d\" name=\"SYS_DATE_d\" size=\"2\"> / "
                + "<input type=\"text\" id=\"SYS_DATE_y\" name=\"SYS_DATE_y\" size=\"4\"></p>"
                + "<p>Time: <input type=\"text\" id=\"SYS_TIME_h\" name=\"SYS_TIME_h\" size=\"2\"> : <input type=\"text\" id=\"SYS_TIME_m\" name=\"SYS_TIME_m\" size=\"2\"></p>"
                + "<p><label><input type=\"checkbox\" id=\"SUMMER_TIME\" name=\"SUMMER_TIME\" value=\"1\"" + (SummerTime ? " checked" : "") + "> Summer Time</label></p>"
                + "<p>Time Zone: <select id=\"TIME_ZONE\" name=\"TIME_ZONE\">" + options + "</select></p></div>"
                + "<div><fieldset><input type=\"submit\" value=\"OK\"" + PostNow("/settings/datetime") + "> <input type=\"button\" value=\"Cancel\" onclick=\"location.href = '/settings/timer';\"></fieldset></div></div></form>";
        }

        string SetDateTime(Dictionary<string, string> form)
        {
            string[] names = { "SYS_DATE_y", "SYS_DATE_m", "SYS_DATE_d", "SYS_TIME_h", "SYS_TIME_m" };
            if (names.Any(n => form.Get(n).Trim().Length > 0))
            {
                int[] values = new int[5];
                for (int i = 0; i < 5; i++)
                    if (!int.TryParse(form.Get(names[i]).Trim(), out values[i])) return "The date and time are not valid.";
                try { clock = new DateTime(values[0], values[1], values[2], values[3], values[4], 0); }
                catch (ArgumentOutOfRangeException) { return "The date and time are not valid."; }
                clockSetAt = DateTime.UtcNow;
            }
            if (Offsets.Any(o => "UTC" + o == form.Get("TIME_ZONE"))) TimeZone = form.Get("TIME_ZONE");
            SummerTime = form.Get("SUMMER_TIME") == "1";
            return "The settings were saved.";
        }

        string Scan2xForm(string error)
        {
            // The fields stay disabled until configure.edit() (the Edit link) enables them.
            return "<h2>Scan2X Configuration</h2>" + (error.Length > 0 ? "<div class=\"alert alert-danger\">" + Http.Encode(error) + "</div>" : "")
                + "<form id=\"scan2xForm\" method=\"post\" action=\"/ConfigScan2X\"><p><a href=\"#\" onclick=\"configure.edit(); return false;\">Edit</a></p>"
                + "<p><label><input type=\"radio\" id=\"connectionType1\" name=\"connectionType\" value=\"server\"" + (ConnectionType == "server" ? " checked" : "") + " disabled> Scan2x Server</label> "
                + "<label><input type=\"radio\" id=\"connectionType2\" name=\"connectionType\" value=\"cloud\"" + (ConnectionType == "cloud" ? " checked" : "") + " disabled> Scan2x Cloud</label></p>"
                + "<p>Server URL / Tenant: <input type=\"text\" id=\"server\" name=\"server\" size=\"60\" value=\"" + Http.Encode(ServerUrl) + "\" disabled></p>"
                + "<p>Authentication Key: <input type=\"text\" id=\"authKey\" name=\"authKey\" value=\"" + Http.Encode(AuthKey) + "\" disabled></p>"
                + "<p>Unit ID: <input type=\"text\" id=\"unitId\" name=\"unitId\" value=\"" + Http.Encode(UnitId) + "\" disabled></p>"
                + "<p><button type=\"submit\" id=\"btnSave\" style=\"display:none\"" + PostNow("/ConfigScan2X") + ">Save</button></p></form>"
                + "<script>var configure = { edit: function () { var f = document.getElementById('scan2xForm'); for (var i = 0; i < f.elements.length; i++) f.elements[i].disabled = false;"
                + " document.getElementById('btnSave').style.display = ''; } };</script>";
        }

        string SaveScan2xConfiguration(Dictionary<string, string> form)
        {
            string type = form.Get("connectionType"), server = form.Get("server").Trim(), key = form.Get("authKey").Trim();
            if (type == "cloud" && (server.Length == 0 || key.Length == 0))
                return Scan2xForm("Scan2x Cloud needs a tenant and an authentication key.");
            if (type == "server" && !(Uri.TryCreate(server, UriKind.Absolute, out Uri uri) && (uri.Scheme == "http" || uri.Scheme == "https")))
                return Scan2xForm("The server URL is not valid.");
            if (type != "server" && type != "cloud")
                return Scan2xForm("Select a connection type.");
            ConnectionType = type;
            ServerUrl = server;
            AuthKey = type == "cloud" ? key : "";
            UnitId = form.Get("unitId").Trim();
            return "<h2>Scan2X Configuration</h2><p>The settings were saved. Scan2X restarts in <span id=\"countdown\">10</span> seconds.</p>"
                + "<script>var s = 10; setInterval(function () { if (s > 0) document.getElementById('countdown').textContent = --s; }, 1000);</script>";
        }

        // ---- Service Management Service ----

        static string SmsPage(string title, string content)
        {
            return Http.Page(title, "<div id=\"smsHeader\"><span>Service Management Service</span> <a id=\"smsui_id_common_header_link_logout\" href=\"/logout\">Log Out</a></div>" + content);
        }

        static string ErrorPage(string main, string sub)
        {
            return SmsPage("Error", "<h2>Error</h2><p id=\"smsui_id_error_text_mainMessage\">" + Http.Encode(main) + "</p><p id=\"smsui_id_error_text_subMessage\">" + Http.Encode(sub) + "</p>"
                + "<p><input type=\"button\" id=\"smsui_id_error_btn_back\" value=\"Back\" onclick=\"location.href = '/sms/rls';\"></p>");
        }

        string ApplicationManagement()
        {
            var html = new StringBuilder("<h2 id=\"smsui_id_meapAppMng_text_pageName\">MEAP Application Management</h2><table><tbody><tr><th>Application</th><th>Status</th></tr>");
            foreach (string application in Applications)
                html.Append("<tr><td>" + Http.Encode(application) + "</td><td>Started</td></tr>");
            return html.Append("</tbody></table><ul><li><a href=\"/sms/rls/install\">Install MEAP Application</a></li>"
                + "<li><a href=\"/sms/cds\">&lt;&lt; To Register/Update Software</a></li></ul>").ToString();
        }

        static string InstallForm()
        {
            return "<form method=\"post\" action=\"/sms/rls/install\" enctype=\"multipart/form-data\"><p>Application File Path: <input type=\"file\" id=\"file\" name=\"file\"></p>"
                + "<p>License File Path: <input type=\"file\" id=\"license\" name=\"license\"></p>"
                + "<p><input type=\"submit\" id=\"smsui_id_appInstall_btn_install\" value=\"Install\"></p></form>";
        }

        string InstallUpload(Dictionary<string, string> form)
        {
            pendingApplication = form.Get("file");
            pendingLicence = form.Get("license");
            if (pendingApplication.Length == 0)
                return ErrorPage("Could not install the application.", "Specify the application file.");
            return SmsPage("Install MEAP Application", "<h2>Confirm Installation</h2><p>Application: " + Http.Encode(pendingApplication) + "</p><p>License: " + Http.Encode(pendingLicence) + "</p>"
                + "<form method=\"post\" action=\"/sms/rls/confirm\"><input type=\"submit\" id=\"smsui_id_confirm_btn_0\" value=\"Yes\"> "
                + "<input type=\"button\" value=\"No\" onclick=\"location.href = '/sms/rls';\"></form>");
        }

        string InstallConfirmed()
        {
            // No licence file is valid for this device: the upload is always refused.
            string licence = pendingLicence;
            pendingApplication = pendingLicence = null;
            if (string.IsNullOrEmpty(licence))
                return ErrorPage("Could not install the application.", "A license file is required to install this application.");
            return ErrorPage("Could not install the application.", "The license file (" + licence + ") is not valid for this device.");
        }

        string DistributionApplications(Dictionary<string, string> form)
        {
            if (new[] { "LA1", "LA2", "LA3", "LA4" }.Any(n => form.Get(n).Trim().Length == 0))
                return ErrorPage("Could not connect to the distribution server.", "Enter the license access number.");
            return SmsPage("Register/Update Software", "<form method=\"post\" action=\"/sms/cds/install\"><table><tbody><tr><th></th><th>Application</th><th>Version</th></tr>"
                + "<tr><td><input type=\"checkbox\" id=\"nisui_id_cdsInstallConf_appTable_checkBox_install_1\" name=\"app\" value=\"" + Scan2x + "\"></td><td>" + Scan2x + "</td><td>1.0</td></tr></tbody></table>"
                + "<p><label><input type=\"radio\" name=\"installStart\" value=\"now\"> Start installation now</label></p>"
                + "<p><input type=\"submit\" value=\"Start Installation\"></p></form>");
        }

        static string DistributionAgreement(Dictionary<string, string> form)
        {
            if (form.Get("app") != Scan2x || form.Get("installStart") != "now")
                return ErrorPage("Could not start the installation.", "Select the applications to install and when to install them.");
            return SmsPage("License Agreement", "<form method=\"post\" action=\"/sms/cds/accept\"><input type=\"hidden\" name=\"app\" value=\"" + Scan2x + "\">"
                + "<p>Read the license agreement of " + Scan2x + " before installing it.</p><p><input type=\"submit\" value=\"I Accept\"> "
                + "<input type=\"button\" value=\"I Do Not Accept\" onclick=\"location.href = '/sms/rls';\"></p></form>");
        }

        string DistributionInstall(Dictionary<string, string> form)
        {
            if (form.Get("app") != Scan2x)
                return ErrorPage("Could not start the installation.", "Select the applications to install.");
            // Installing (again) starts the application with a blank configuration.
            if (!Applications.Contains(Scan2x)) Applications.Add(Scan2x);
            ConnectionType = "server";
            ServerUrl = AuthKey = UnitId = "";
            return SmsPage("Register/Update Software", "<p>The installation of " + Scan2x + " is complete.</p>"
                + "<p><input type=\"button\" value=\"To Distributed Installation\" onclick=\"location.href = '/sms/rls';\"></p>");
        }
    }
}
