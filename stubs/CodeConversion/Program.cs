// Stand-in for the code-conversion SOAP service (namespace urn:codeConversion) that 007_BraraRix calls through
// CodeConversionPortTypeClient. Start: CodeConversion.exe <port> <securityKey> <customerNumber> <login> <password> <codeTable>
// Listens on http://127.0.0.1:<port>/ (plain HTTP/1.1, keep-alive connections) and prints "ready". Operations answered:
//   converterLogin: checks the security key, customer number, login and password it was started with, and returns a
//     new sessionIdent; any other value gets a SOAP fault. converterLogout ends the session.
//   convertExtLensCodeToXML / convertExtColorCodeToXML / convertExtCoatingCodeToXML: the external code's row in the
//     code table, as lens / colour / coating codes.
//   convertXmlToExtLensCode / convertXmlToExtColorCode / convertXmlToExtCoatingCode: the external code of the row
//     whose lensCode / colorCode / coatingCode is the one sent.
// A conversion with an unknown session or security key gets a SOAP fault.
// Code table: one row a line, "kind;extCode;field=value;..." with kind lens, color or coating, for example
//   lens;VD1;lensCode=HL16;materialCode=160;designCode=SV
// The replies' children are in urn:codeConversion, as the client reads them. Calls are appended to calls.log.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Xml.Linq;

namespace CodeConversion
{
    static class Program
    {
        static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";
        static readonly XNamespace Ns = "urn:codeConversion";
        static readonly HashSet<string> Sessions = new HashSet<string>();
        static string[] login;
        static List<string[]> table;
        static int next = 1;

        static void Main(string[] args)
        {
            login = args.Skip(1).Take(4).ToArray();
            table = File.ReadAllLines(args[5]).Where(l => l.Trim().Length > 0).Select(l => l.Split(';')).ToList();
            var listener = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
            listener.Start();
            Console.WriteLine("ready");
            string log = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "calls.log");
            while (true)
            {
                var client = listener.AcceptTcpClient();
                new System.Threading.Thread(() => Serve(client, log)) { IsBackground = true }.Start();
            }
        }

        /// <summary>Answers the requests of one connection, kept open between them as the client asks.</summary>
        static void Serve(TcpClient client, string log)
        {
            try { ServeRequests(client, log); }
            catch (IOException) { } // the client closed the connection
        }

        static void ServeRequests(TcpClient client, string log)
        {
            using (client)
            using (var stream = client.GetStream())
            {
                byte[] body;
                while ((body = ReadRequest(stream)) != null)
                {
                    XElement call = null, reply;
                    string status = "200 OK";
                    lock (Sessions)
                    {
                        try
                        {
                            call = XDocument.Load(new MemoryStream(body)).Root.Element(Soap + "Body").Elements().First();
                            reply = Answer(call.Name.LocalName, call.Elements().ToDictionary(e => e.Name.LocalName, e => e));
                        }
                        catch (Exception ex)
                        {
                            status = "500 Internal Server Error";
                            reply = new XElement(Soap + "Fault", new XElement("faultcode", "soap:Server"), new XElement("faultstring", ex.Message));
                        }
                        File.AppendAllText(log, (call == null ? "?" : call.Name.LocalName) + " " + (call == null ? "" : string.Join(" ", call.Elements().Select(e => e.Value))) + " -> " + reply.Value + "\n");
                    }
                    var doc = new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap), new XElement(Soap + "Body", reply));
                    byte[] bytes = Encoding.UTF8.GetBytes(doc.ToString(SaveOptions.DisableFormatting));
                    byte[] head = Encoding.ASCII.GetBytes("HTTP/1.1 " + status + "\r\nContent-Type: text/xml; charset=utf-8\r\nContent-Length: " + bytes.Length + "\r\n\r\n");
                    stream.Write(head, 0, head.Length);
                    stream.Write(bytes, 0, bytes.Length);
                    stream.Flush();
                }
            }
        }

        /// <summary>
        /// Reads one HTTP request and returns its body (null at the end of the connection). "Expect: 100-continue" gets
        /// no interim answer: Mono's client then sends the body after its short wait (answering it made Mono's client stall).
        /// </summary>
        static byte[] ReadRequest(NetworkStream stream)
        {
            var header = new StringBuilder();
            while (!header.ToString().EndsWith("\r\n\r\n"))
            {
                int b = stream.ReadByte();
                if (b < 0) return null;
                header.Append((char)b);
            }
            int length = 0;
            foreach (string line in header.ToString().Split(new[] { "\r\n" }, StringSplitOptions.None))
            {
                if (line.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase)) length = int.Parse(line.Substring(15).Trim());
            }
            byte[] body = new byte[length];
            for (int read = 0; read < length; )
            {
                int n = stream.Read(body, read, length - read);
                if (n <= 0) break;
                read += n;
            }
            return body;
        }

        static string Arg(Dictionary<string, XElement> a, string name) { XElement e; return a.TryGetValue(name, out e) ? e.Value : ""; }

        static XElement Answer(string op, Dictionary<string, XElement> a)
        {
            if (op == "converterLogin")
            {
                if (!new[] { Arg(a, "secKey"), Arg(a, "customerNumber"), Arg(a, "loginName"), Arg(a, "loginPassword") }.SequenceEqual(login))
                    throw new Exception("Authentification refusée");
                string id = "S" + (next++);
                Sessions.Add(id);
                return Reply(op, new XElement(Ns + "sessionIdent", id));
            }
            if (Arg(a, "secKey") != login[0] || !Sessions.Contains(Arg(a, "sessionIdent")))
                throw new Exception("Session ou clé de sécurité invalide");
            switch (op)
            {
                case "converterLogout":
                    Sessions.Remove(Arg(a, "sessionIdent"));
                    return Reply(op, new XElement(Ns + "success", "true"));
                case "convertExtLensCodeToXML": return Reply(op, Codes("obnovikXMLLensCodes", Row("lens", Arg(a, "extCode"))));
                case "convertExtColorCodeToXML": return Reply(op, Codes("obnovikXMLColorCodes", Row("color", Arg(a, "extCode"))));
                case "convertExtCoatingCodeToXML": return Reply(op, Codes("obnovikXMLCoatingCodes", Row("coating", Arg(a, "extCode"))));
                case "convertXmlToExtLensCode": return Reply(op, new XElement(Ns + "extLensCode", Ext("lens", "lensCode", a)));
                case "convertXmlToExtColorCode": return Reply(op, new XElement(Ns + "extColorCode", Ext("color", "colorCode", a)));
                case "convertXmlToExtCoatingCode": return Reply(op, new XElement(Ns + "extCoatingCode", Ext("coating", "coatingCode", a)));
                default: throw new Exception("Opération inconnue : " + op);
            }
        }

        static XElement Reply(string op, XElement member) { return new XElement(Ns + (op + "Response"), member); }

        static string[] Row(string kind, string extCode)
        {
            return table.FirstOrDefault(r => r[0] == kind && r[1] == extCode) ?? new[] { kind, extCode };
        }

        static XElement Codes(string name, string[] row)
        {
            return new XElement(Ns + name, row.Skip(2).Select(f => f.Split(new[] { '=' }, 2)).Select(kv => new XElement(Ns + kv[0], kv[1])));
        }

        static string Ext(string kind, string field, Dictionary<string, XElement> a)
        {
            XElement codes;
            if (!a.TryGetValue("xmlCodes", out codes)) return "";
            string code = codes.Elements().Where(e => e.Name.LocalName == field).Select(e => e.Value).FirstOrDefault() ?? "";
            var row = table.FirstOrDefault(r => r[0] == kind && r.Skip(2).Contains(field + "=" + code));
            return row == null ? "" : row[1];
        }
    }
}
