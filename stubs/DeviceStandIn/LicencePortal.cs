// Stand-in for the licence portal (a licence server that can't be had): the pages ScanFrontLib's
// MultiFunctionDeviceAPI drives to request a licence. It knows no valid licence access number, so
// every request ends in the portal's validation error.
using System.Collections.Generic;
using System.Net;
using System.Text;

namespace DeviceStandIn
{
    public class LicencePortal
    {
        const string Radio = "radio-button_RadioBtn__37fKv", Message = "inline-message_Msg__2SPab";

        public void Handle(HttpListenerContext context)
        {
            string path = context.Request.Url.AbsolutePath.TrimEnd('/');
            Dictionary<string, string> form = context.Request.HttpMethod == "POST" ? Http.Form(context.Request) : new Dictionary<string, string>();
            string number = Http.Encode(form.Get("accessNumber"));
            switch (path)
            {
                case "/lms/license":
                    Send(context, "<form method=\"post\" action=\"/lms/license/issue\"><h2>Licence Management System</h2>"
                        + "<p>Licence access number: <input type=\"text\" id=\"text-field-license-access-number\" name=\"accessNumber\" size=\"24\"></p>"
                        + "<p><label><input type=\"radio\" class=\"" + Radio + "\" name=\"request\" value=\"new\"> Issue a new licence</label> "
                        + "<label><input type=\"radio\" class=\"" + Radio + "\" name=\"request\" value=\"device\" checked> Issue a licence for devices</label></p>"
                        + "<p><button type=\"submit\" id=\"primary-button-next\">Next</button></p></form>");
                    return;
                case "/lms/license/issue":
                    // Issue shows the devices form in place, with no page to load: it is typed into at once.
                    Send(context, "<p>Licence access number: " + number + "</p><p><button type=\"button\" id=\"primary-button-issue\" "
                        + "onclick=\"this.hidden = true; document.getElementById('devices').hidden = false;\">Issue licence</button></p>"
                        + "<div id=\"devices\" hidden>" + DevicesForm(number, false, false) + "</div>");
                    return;
                case "/lms/license/validate":
                    // No access number is valid here; an empty request gets the second message too.
                    bool none = form.Get("file-field-file").Length == 0 && form.Get("serial-0").Trim().Length == 0;
                    Send(context, DevicesForm(number, true, none));
                    return;
                default:
                    Http.Send(context, 404, "text/html", Http.Page("Not Found", "<h2>Not Found</h2>"));
                    return;
            }
        }

        static string DevicesForm(string number, bool refused, bool empty)
        {
            var html = new StringBuilder("<form method=\"post\" action=\"/lms/license/validate\" enctype=\"multipart/form-data\">"
                + "<input type=\"hidden\" name=\"accessNumber\" value=\"" + number + "\"><h2>Devices</h2>"
                + "<p><label><input type=\"radio\" class=\"" + Radio + "\" name=\"input\" value=\"serials\" checked> Enter serial numbers</label> "
                + "<label><input type=\"radio\" class=\"" + Radio + "\" name=\"input\" value=\"file\"> Upload a CSV file</label></p>");
            for (int i = 0; i < 10; i++)
                html.Append("<p>Serial number " + (i + 1) + ": <input type=\"text\" name=\"serial-" + i + "\"></p>");
            html.Append("<p>CSV file: <input type=\"file\" name=\"file-field-file\"></p>");
            html.Append("<div class=\"" + Message + "\" aria-hidden=\"" + (refused ? "false" : "true") + "\"" + (refused ? "" : " hidden") + ">"
                + (refused ? "The licence access number " + number + " is not valid." : "") + "</div>");
            html.Append("<div class=\"" + Message + "\" aria-hidden=\"" + (empty ? "false" : "true") + "\"" + (empty ? "" : " hidden") + ">"
                + (empty ? "Enter at least one serial number or choose a CSV file." : "") + "</div>");
            return html.Append("<p><button type=\"submit\" id=\"primary-button-next\">Next</button></p></form>").ToString();
        }

        static void Send(HttpListenerContext context, string body) => Http.Send(context, 200, "text/html", Http.Page("Licence Management System", body));
    }
}
