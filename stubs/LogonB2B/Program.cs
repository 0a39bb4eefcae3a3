// Stand-in for the Logon B2B order web service. Listens on http://127.0.0.1:<port>/ (first argument) and takes
// the b2bOptic XML POSTs the programs send: ?incomplete and ?order (a b2bOptic order), ?status, ?delete and ?load
// (a b2bOpticRequest naming items/item/confirmedOrderId). Orders are kept in memory with a confirmedOrderId and a
// state (INCOMPLETE, ORDERED; a deleted order is OPEN); the replies are b2bOpticInfo (items/item: referenceNo,
// confirmedOrderId, orderStatus), and ?load answers with the stored b2bOptic, inside a b2bOpticWrapper with its
// b2bOpticInfo when B2BOpticWrapper=true is asked. A failed request gets an item with a numeric errorCode (404 for
// an unknown order, 400 otherwise) and errorText, without confirmedOrderId (005 tells an error by its absence).
// Prints "ready" once listening; every request is also appended to requests.log beside the exe.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml.Linq;

namespace LogonB2B
{
    class Order
    {
        public string Id, ReferenceNo, State;
        public XElement Body;
    }

    static class Program
    {
        static readonly Dictionary<string, Order> Orders = new Dictionary<string, Order>();
        static int next = 1000;

        static void Main(string[] args)
        {
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + args[0] + "/");
            listener.Start();
            Console.WriteLine("ready");
            string log = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "requests.log");
            while (true)
            {
                var ctx = listener.GetContext();
                try { Serve(ctx, log); }
                catch (Exception ex) when (ex is IOException || ex is HttpListenerException) { } // the client went away
            }
        }

        static void Serve(HttpListenerContext ctx, string log)
        {
            string body = new StreamReader(ctx.Request.InputStream, Encoding.UTF8).ReadToEnd();
            string query = ctx.Request.Url.Query.TrimStart('?');
            string verb = query.Split('&')[0];
            File.AppendAllText(log, verb + " " + body.Replace("\r", "").Replace("\n", "") + "\n");
            XElement reply;
            try { reply = Answer(verb, ctx.Request.QueryString["B2BOpticWrapper"] == "true", XElement.Parse(body)); }
            catch (Exception ex) { reply = Info(Error(400, ex.Message)); }
            byte[] bytes = Encoding.UTF8.GetBytes(new XDeclaration("1.0", "utf-8", null) + reply.ToString());
            ctx.Response.KeepAlive = false;
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        static XElement Answer(string verb, bool wrapper, XElement request)
        {
            if (verb == "incomplete" || verb == "order")
            {
                var o = new Order { Id = (next++).ToString(), Body = request, State = verb == "order" ? "ORDERED" : "INCOMPLETE" };
                o.ReferenceNo = (string)request.Descendants("referenceNo").FirstOrDefault() ?? "";
                Orders[o.Id] = o;
                return Info(Item(o));
            }
            string id = (string)request.Descendants("confirmedOrderId").FirstOrDefault() ?? "";
            Order found;
            if (!Orders.TryGetValue(id, out found))
                return Info(Error(404, "Commande inconnue : " + id));
            switch (verb)
            {
                case "status": return Info(Item(found));
                case "delete": found.State = "OPEN"; return Info(Item(found));
                case "load": return wrapper ? new XElement("b2bOpticWrapper", found.Body, Info(Item(found))) : found.Body;
                default: return Info(Error(400, "Requête inconnue : " + verb));
            }
        }

        static XElement Info(XElement item) { return new XElement("b2bOpticInfo", new XElement("items", item)); }

        static XElement Item(Order o)
        {
            return new XElement("item", new XElement("referenceNo", o.ReferenceNo), new XElement("confirmedOrderId", o.Id),
                new XElement("orderStatus", o.State));
        }

        static XElement Error(int code, string text)
        {
            return new XElement("item", new XElement("errorCode", code), new XElement("errorText", text));
        }
    }
}
