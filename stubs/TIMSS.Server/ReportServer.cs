// Stand-in for the report server the TIMSS application server hands online reports to; it is no
// report server. For an OnlineReportRequest it writes one plain HTML file per run into the folder
// of the setting ApplicationServer.ReportDirectory (relative to the application folder, so under
// the site that serves it): the report's name and description, its parameters as given and, where
// the report's definition (TRS_APPLICATION.PROGRAM_NAME) names a view or table or holds a SELECT,
// its rows (the SELECT takes the parameters given as @NAME). It answers with the file's URL.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using Npgsql;
using TIMSS.Server.Reporting.Messages;

namespace TIMSS.Server
{
    public partial class ServerMessageProcessor
    {
        private readonly string _reportDirectory = Setting("ReportDirectory");

        private OnlineReportResponse OnlineReport(OnlineReportRequest message)
        {
            if (string.IsNullOrEmpty(_reportDirectory))
                return new OnlineReportResponse { Status = "No report directory is set (ApplicationServer.ReportDirectory)." };
            string name = Convert.ToString(message.ReportName);
            var parameters = message.ReportParams as NameValueCollection ?? new NameValueCollection();
            string html;
            try
            {
                html = ReportHtml(name, parameters);
            }
            catch (PostgresException ex)
            {
                return new OnlineReportResponse { Status = ex.MessageText };
            }
            string file = Regex.Replace(name, @"[^\w-]", "_") + "-" + DateTime.Now.ToString("yyyyMMdd-HHmmss", CultureInfo.InvariantCulture) + "-" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".html";
            string folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, _reportDirectory);
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, file), html, new UTF8Encoding(false));
            // Served by the site when the folder is under it (the web application's virtual path is in
            // the domain's data); outside a web application, the file itself.
            string appPath = AppDomain.CurrentDomain.GetData(".appVPath") as string;
            string url = appPath != null && !Path.IsPathRooted(_reportDirectory)
                ? appPath.TrimEnd('/') + "/" + _reportDirectory.Replace('\\', '/').Trim('/') + "/" + file
                : new Uri(Path.Combine(folder, file)).AbsoluteUri;
            // The client adds its own query parameters (&name=value) to the URL.
            return new OnlineReportResponse { ReportURL = url + "?report=" + Uri.EscapeDataString(name), Status = string.Empty };
        }

        private string ReportHtml(string name, NameValueCollection parameters)
        {
            DataTable rows = null;
            string description = null;
            using (NpgsqlConnection connection = OpenConnection())
            {
                int count;
                DataTable definition = Run(connection, null, "Report", "SELECT a.PROGRAM_NAME, p.APPLICATION_DESCR, to_regclass(CASE WHEN a.PROGRAM_NAME ~ '^[A-Za-z_][A-Za-z0-9_.]*$' THEN a.PROGRAM_NAME END)::text AS RELATION " +
                    "FROM TRS_APPLICATION a LEFT JOIN PSM_APPLICATION p ON p.APPLICATION = a.APPLICATION WHERE a.APPLICATION = @name",
                    new Dictionary<string, object> { { "name", name } }, out count).Tables[0];
                if (definition.Rows.Count > 0)
                {
                    description = definition.Rows[0]["APPLICATION_DESCR"] as string;
                    string program = definition.Rows[0]["PROGRAM_NAME"] as string ?? string.Empty;
                    string relation = definition.Rows[0]["RELATION"] as string;
                    if (relation != null)
                        rows = Run(connection, null, "Rows", "SELECT * FROM " + relation, null, out count).Tables[0];
                    else if (Regex.IsMatch(program, @"^\s*select\b", RegexOptions.IgnoreCase))
                        rows = Run(connection, null, "Rows", program, parameters.AllKeys.Where(k => k != null && Regex.IsMatch(program, "@" + Regex.Escape(k) + @"\b", RegexOptions.IgnoreCase))
                            .ToDictionary(k => k, k => (object)parameters[k]), out count).Tables[0];
                }
            }
            var html = new StringBuilder();
            html.Append("<!DOCTYPE html>\n<html><head><meta charset=\"utf-8\"><title>").Append(Encode(name)).Append("</title></head><body>\n");
            html.Append("<h1>").Append(Encode(name)).Append(string.IsNullOrEmpty(description) ? "" : " - " + Encode(description)).Append("</h1>\n");
            html.Append("<p>Run ").Append(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)).Append("</p>\n<h2>Parameters</h2>\n");
            html.Append(parameters.Count == 0 ? "<p>None</p>\n" : "<table border=\"1\">\n");
            foreach (string key in parameters.AllKeys)
                html.Append("<tr><th>").Append(Encode(key)).Append("</th><td>").Append(Encode(parameters[key])).Append("</td></tr>\n");
            html.Append(parameters.Count == 0 ? "" : "</table>\n");
            if (rows != null)
            {
                html.Append("<h2>Rows (").Append(rows.Rows.Count).Append(")</h2>\n<table border=\"1\">\n<tr>");
                foreach (DataColumn column in rows.Columns)
                    html.Append("<th>").Append(Encode(column.ColumnName)).Append("</th>");
                html.Append("</tr>\n");
                foreach (DataRow row in rows.Rows)
                    html.Append("<tr>").Append(string.Concat(row.ItemArray.Select(v => "<td>" + Encode(Convert.ToString(v, CultureInfo.InvariantCulture)) + "</td>"))).Append("</tr>\n");
                html.Append("</table>\n");
            }
            return html.Append("</body></html>\n").ToString();
        }

        private static string Encode(string text)
        {
            return WebUtility.HtmlEncode(text);
        }
    }
}
