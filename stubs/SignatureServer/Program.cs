// Stands in for the remote WebSocket signature server that 009_OptimumSign (Optimum_Sign) calls.
// Usage: mono SignatureServer.exe [port=45000] [checks before a request is signed=2]
// Listens on ws://127.0.0.1:<port>/<any path>, one JSON request and one JSON reply per message.
// State is kept in memory: one shop "MAG001" with two devices, and the signature requests.
// result 0 = success, 1 = unknown shop/device/request, 2 = unknown message type.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using Newtonsoft.Json.Linq;

namespace SignatureServer
{
    class Device { public string Id; public string Alias; public bool Connected; }
    class Request { public int Id; public string Device; public string Libelle; public int Checks; }

    static class Program
    {
        static readonly object sync = new object();
        static readonly Dictionary<string, List<Device>> shops = new Dictionary<string, List<Device>>
        {
            { "MAG001", new List<Device> {
                new Device { Id = "/5d2348fda8c7c", Alias = "Tablette accueil", Connected = true },
                new Device { Id = "/5d2348fda8c7d", Alias = "Tablette atelier", Connected = false } } }
        };
        static readonly Dictionary<int, Request> requests = new Dictionary<int, Request>();
        static int checksBeforeSigned = 2;
        static int nextDevice = 1;

        static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 45000;
            if (args.Length > 1) checksBeforeSigned = int.Parse(args[1]);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("SignatureServer listening on ws://127.0.0.1:" + port + "/");
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        static void Serve(TcpClient client)
        {
            try
            {
                using (client)
                using (NetworkStream stream = client.GetStream())
                {
                    string key = ReadHandshake(stream);
                    if (key == null) return;
                    string accept = Convert.ToBase64String(SHA1.Create().ComputeHash(
                        Encoding.ASCII.GetBytes(key + "258EAFA5-E914-47DA-95CA-C5AB0DC85B11")));
                    byte[] head = Encoding.ASCII.GetBytes("HTTP/1.1 101 Switching Protocols\r\nUpgrade: websocket\r\n" +
                        "Connection: Upgrade\r\nSec-WebSocket-Accept: " + accept + "\r\n\r\n");
                    stream.Write(head, 0, head.Length);
                    var message = new MemoryStream();
                    while (true)
                    {
                        int b0 = stream.ReadByte(), b1 = stream.ReadByte();
                        if (b0 < 0 || b1 < 0) return;
                        int opcode = b0 & 0x0F;
                        long len = b1 & 0x7F;
                        if (len == 126) len = (long)ReadBigEndian(stream, 2);
                        else if (len == 127) len = (long)ReadBigEndian(stream, 8);
                        byte[] mask = (b1 & 0x80) != 0 ? ReadExactly(stream, 4) : null;
                        byte[] payload = ReadExactly(stream, (int)len);
                        if (mask != null) for (int i = 0; i < payload.Length; i++) payload[i] ^= mask[i % 4];
                        if (opcode == 8) { WriteFrame(stream, 8, payload); return; }
                        if (opcode == 9) { WriteFrame(stream, 10, payload); continue; }
                        if (opcode == 10) continue;
                        message.Write(payload, 0, payload.Length);
                        if ((b0 & 0x80) == 0) continue;
                        string text = Encoding.UTF8.GetString(message.ToArray());
                        message.SetLength(0);
                        string reply = Handle(text);
                        Console.WriteLine("<- " + text.Trim());
                        Console.WriteLine("-> " + reply);
                        WriteFrame(stream, 1, Encoding.UTF8.GetBytes(reply));
                    }
                }
            }
            catch (IOException) { }
        }

        static string ReadHandshake(Stream stream)
        {
            var head = new StringBuilder();
            while (!head.ToString().EndsWith("\r\n\r\n"))
            {
                int b = stream.ReadByte();
                if (b < 0) return null;
                head.Append((char)b);
            }
            foreach (string line in head.ToString().Split(new[] { "\r\n" }, StringSplitOptions.None))
                if (line.StartsWith("Sec-WebSocket-Key:", StringComparison.OrdinalIgnoreCase))
                    return line.Substring(18).Trim();
            return null;
        }

        static byte[] ReadExactly(Stream stream, int count)
        {
            byte[] buffer = new byte[count];
            for (int read = 0; read < count; )
            {
                int n = stream.Read(buffer, read, count - read);
                if (n <= 0) throw new IOException("connection closed");
                read += n;
            }
            return buffer;
        }

        static ulong ReadBigEndian(Stream stream, int count)
        {
            ulong value = 0;
            foreach (byte b in ReadExactly(stream, count)) value = (value << 8) | b;
            return value;
        }

        static void WriteFrame(Stream stream, int opcode, byte[] payload)
        {
            var frame = new MemoryStream();
            frame.WriteByte((byte)(0x80 | opcode));
            if (payload.Length < 126) frame.WriteByte((byte)payload.Length);
            else if (payload.Length <= 0xFFFF) { frame.WriteByte(126); frame.WriteByte((byte)(payload.Length >> 8)); frame.WriteByte((byte)payload.Length); }
            else { frame.WriteByte(127); for (int i = 7; i >= 0; i--) frame.WriteByte((byte)((long)payload.Length >> (8 * i))); }
            frame.Write(payload, 0, payload.Length);
            stream.Write(frame.ToArray(), 0, (int)frame.Length);
        }

        static string Handle(string text)
        {
            JObject request = JObject.Parse(text);
            JObject data = (JObject)request["data"] ?? new JObject();
            lock (sync)
            {
                switch ((string)request["messageType"])
                {
                    case "signatureRequest": return SignatureRequest(data).ToString(Newtonsoft.Json.Formatting.None);
                    case "signatureCheck": return SignatureCheck(data).ToString(Newtonsoft.Json.Formatting.None);
                    case "ressourcesList": return RessourcesList(data).ToString(Newtonsoft.Json.Formatting.None);
                    case "ressourcesAdd": return RessourcesAdd(data).ToString(Newtonsoft.Json.Formatting.None);
                    case "ressourcesEdit": return RessourcesEdit(data).ToString(Newtonsoft.Json.Formatting.None);
                    default: return new JObject { ["result"] = 2, ["message"] = "messageType inconnu" }.ToString(Newtonsoft.Json.Formatting.None);
                }
            }
        }

        static Device FindDevice(string id)
        {
            return shops.Values.SelectMany(l => l).FirstOrDefault(d => d.Id == id);
        }

        static JObject SignatureRequest(JObject data)
        {
            Device device = FindDevice((string)data["identifiant_ressource"]);
            if (device == null)
                return new JObject { ["result"] = 1, ["message"] = "Ressource inconnue" };
            var req = new Request { Id = requests.Count + 1, Device = device.Id, Libelle = (string)data["libelle_document"] };
            requests[req.Id] = req;
            return new JObject { ["result"] = 0, ["Statut"] = 1, ["historique_signature_id"] = req.Id, ["message"] = "Demande envoyée" };
        }

        static JObject SignatureCheck(JObject data)
        {
            int id;
            Request req;
            if (!int.TryParse((string)data["historique_signature_id"], out id) || !requests.TryGetValue(id, out req))
                return new JObject { ["result"] = 1, ["message"] = "Signature inconnue", ["base_64_document"] = "" };
            req.Checks++;
            if (req.Checks < checksBeforeSigned)
                return new JObject { ["result"] = 0, ["Statut"] = 1, ["base_64_document"] = "" };
            string document = "%PDF-1.4\n% " + req.Libelle + " signé sur " + req.Device + "\n%%EOF\n";
            return new JObject { ["result"] = 0, ["Statut"] = 2, ["base_64_document"] = Convert.ToBase64String(Encoding.UTF8.GetBytes(document)) };
        }

        static JObject RessourcesList(JObject data)
        {
            List<Device> devices;
            if (!shops.TryGetValue((string)data["code_akuiteo"] ?? "", out devices))
                return new JObject { ["result"] = 1, ["message"] = "Magasin inconnu", ["nb_ressources"] = 0, ["liste_ressources"] = new JArray() };
            var shown = devices.Where(d => d.Connected || (string)data["show_offlines"] == "1").ToList();
            var list = new JArray(shown.Select(d => new JObject
                { ["identifiant_ressource"] = d.Id, ["alias_ressource"] = d.Alias, ["connecte"] = d.Connected }));
            return new JObject { ["result"] = 0, ["message"] = "OK", ["nb_ressources"] = shown.Count, ["liste_ressources"] = list };
        }

        static JObject RessourcesAdd(JObject data)
        {
            List<Device> devices;
            if (!shops.TryGetValue((string)data["code_akuiteo"] ?? "", out devices))
                return new JObject { ["result"] = 1, ["message"] = "Magasin inconnu", ["identifiant_ressource"] = "" };
            var device = new Device { Id = "/r" + (nextDevice++).ToString("x8"), Alias = (string)data["alias_ressource"], Connected = false };
            devices.Add(device);
            return new JObject { ["result"] = 0, ["identifiant_ressource"] = device.Id };
        }

        static JObject RessourcesEdit(JObject data)
        {
            List<Device> devices;
            Device device = null;
            if (shops.TryGetValue((string)data["code_akuiteo"] ?? "", out devices))
                device = devices.FirstOrDefault(d => d.Id == (string)data["identifiant_ressource"]);
            if (device == null)
                return new JObject { ["result"] = 1, ["message"] = "Ressource inconnue" };
            device.Alias = (string)data["new_alias_ressource"];
            return new JObject { ["result"] = 0 };
        }
    }
}
