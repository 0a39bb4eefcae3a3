// Stand-in for the RCU web service that 014_WebServiceRCU pushes customers and purchases to
// (host = option1 of LORRONIX_Api_CRMALL.xml).
// Start: mono RcuService.exe <port> <user> <password>   (listens on http://127.0.0.1:<port>/)
//   POST /static/auth/j_spring_security_check  form j_username/j_password -> JSESSIONID cookie, or 401
//   POST /web/rcu  needs that cookie (else 401); {"wsTABLE","wsACTION":"W","wsDATA":[...]} stores
//                  the rows per table; replies gzip-encoded JSON with the counts.
// After each write the rows stored for a table are saved as <TABLE>.json in the current directory.
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;
using System.Net;
using System.Text;
using System.Web;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace RcuService
{
    class Program
    {
        static readonly Dictionary<string, JArray> tables = new Dictionary<string, JArray>();
        static readonly HashSet<string> sessions = new HashSet<string>();

        static void Main(string[] args)
        {
            string user = args[1], password = args[2];
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + args[0] + "/");
            listener.Start();
            Console.WriteLine("listening");
            Console.Out.Flush();
            while (true)
            {
                var ctx = listener.GetContext();
                string body = new StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd();
                int status = 200;
                JObject reply;
                switch (ctx.Request.Url.AbsolutePath)
                {
                    case "/static/auth/j_spring_security_check":
                        var form = HttpUtility.ParseQueryString(body);
                        if (form["j_username"] == user && form["j_password"] == password)
                        {
                            string id = Guid.NewGuid().ToString("N");
                            sessions.Add(id);
                            ctx.Response.Headers.Add("Set-Cookie", "JSESSIONID=" + id + "; Path=/");
                            reply = new JObject { ["authenticated"] = true };
                        }
                        else
                        {
                            status = 401;
                            reply = new JObject { ["authenticated"] = false };
                        }
                        break;
                    case "/web/rcu":
                        var cookie = ctx.Request.Cookies["JSESSIONID"];
                        if (cookie == null || !sessions.Contains(cookie.Value))
                        {
                            status = 401;
                            reply = new JObject { ["wsERR"] = 1, ["wsMSG"] = "Session absente" };
                            break;
                        }
                        reply = Handle(JObject.Parse(body));
                        break;
                    default:
                        status = 404;
                        reply = new JObject { ["wsMSG"] = "Not found" };
                        break;
                }
                var buffer = new MemoryStream();
                using (var gzip = new GZipStream(buffer, CompressionMode.Compress, true))
                {
                    byte[] bytes = Encoding.UTF8.GetBytes(reply.ToString(Formatting.None));
                    gzip.Write(bytes, 0, bytes.Length);
                }
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = "application/json";
                ctx.Response.AddHeader("Content-Encoding", "gzip");
                ctx.Response.ContentLength64 = buffer.Length;
                ctx.Response.OutputStream.Write(buffer.ToArray(), 0, (int)buffer.Length);
                ctx.Response.Close();
            }
        }

        static JObject Handle(JObject request)
        {
            string action = (string)request["wsACTION"], table = (string)request["wsTABLE"];
            if (action != "W" || string.IsNullOrEmpty(table) || !(request["wsDATA"] is JArray data))
                return new JObject { ["wsERR"] = 1, ["wsMSG"] = "Requête non prise en charge" };
            if (!tables.ContainsKey(table))
                tables[table] = new JArray();
            foreach (var row in data)
                tables[table].Add(row);
            File.WriteAllText(table + ".json", tables[table].ToString());
            return new JObject { ["wsDEL"] = 0, ["wsINS"] = data.Count, ["wsUPD"] = 0, ["wsRES"] = data.Count, ["wsERR"] = 0 };
        }
    }
}
