// Stand-in for the marketing service that 006_ServiceWebCRMOptimum pushes its customers to
// (login URL = option4, customer-import URL = option5 of LORRONIX_Api_MarketingALL.xml).
// Start: mono MarketingService.exe <port> <user> <password>   (listens on http://127.0.0.1:<port>/)
//   POST /api/login_check      form _username/_password -> {"token": "..."} or 401
//   POST /api/customers/import Bearer token, {"siret", "customers":[...]} -> counts with status OK,
//                              or status KO with status_msg (counts all 0 but skipped) for a malformed SIRET.
// Each import body received is saved as import_<n>.json in the current directory.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Web;
using Newtonsoft.Json.Linq;

namespace MarketingService
{
    class Program
    {
        static readonly Dictionary<string, HashSet<string>> customersBySiret = new Dictionary<string, HashSet<string>>();
        static readonly HashSet<string> tokens = new HashSet<string>();
        static int imports;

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
                string body = new StreamReader(ctx.Request.InputStream, ctx.Request.ContentEncoding).ReadToEnd();
                int status = 200;
                JObject reply;
                switch (ctx.Request.Url.AbsolutePath)
                {
                    case "/api/login_check":
                        var form = HttpUtility.ParseQueryString(body);
                        if (form["_username"] == user && form["_password"] == password)
                        {
                            string token = Guid.NewGuid().ToString("N");
                            tokens.Add(token);
                            reply = new JObject { ["token"] = token };
                        }
                        else
                        {
                            status = 401;
                            reply = new JObject { ["code"] = 401, ["message"] = "Invalid credentials." };
                        }
                        break;
                    case "/api/customers/import":
                        string auth = ctx.Request.Headers["Authorization"] ?? "";
                        if (!auth.StartsWith("Bearer ") || !tokens.Contains(auth.Substring(7)))
                        {
                            status = 401;
                            reply = new JObject { ["code"] = 401, ["message"] = "Invalid token." };
                            break;
                        }
                        File.WriteAllText("import_" + (++imports) + ".json", body);
                        reply = Import(JObject.Parse(body));
                        break;
                    default:
                        status = 404;
                        reply = new JObject { ["message"] = "Not found" };
                        break;
                }
                byte[] bytes = Encoding.UTF8.GetBytes(reply.ToString());
                ctx.Response.StatusCode = status;
                ctx.Response.ContentType = "application/json";
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        static JObject Import(JObject request)
        {
            string siret = (string)request["siret"] ?? "";
            var customers = request["customers"] as JArray ?? new JArray();
            if (!Regex.IsMatch(siret, "^[0-9]{14}$"))
                return new JObject
                {
                    ["total"] = customers.Count, ["missingInformation"] = 0, ["duplicate"] = 0, ["belowMajority"] = 0,
                    ["belowSaleDate"] = 0, ["inserted"] = 0, ["updated"] = 0, ["skipped"] = customers.Count, ["opticien"] = "",
                    ["status"] = "KO", ["status_msg"] = "SIRET " + siret + " invalide"
                };

            if (!customersBySiret.ContainsKey(siret))
                customersBySiret[siret] = new HashSet<string>();
            var known = customersBySiret[siret];
            var seen = new HashSet<string>();
            int total = 0, missing = 0, duplicate = 0, inserted = 0, updated = 0;
            foreach (JObject c in customers)
            {
                total++;
                string last = (string)c["lastName"], email = (string)c["email"];
                if (string.IsNullOrEmpty(last) || string.IsNullOrEmpty(email)) { missing++; continue; }
                string key = email.ToLowerInvariant();
                if (!seen.Add(key)) { duplicate++; continue; }
                if (known.Add(key)) inserted++; else updated++;
            }
            return new JObject
            {
                ["total"] = total, ["missingInformation"] = missing, ["duplicate"] = duplicate,
                ["belowMajority"] = 0, ["belowSaleDate"] = 0, ["inserted"] = inserted, ["updated"] = updated,
                ["skipped"] = missing + duplicate, ["opticien"] = siret, ["status"] = "OK"
            };
        }
    }
}
