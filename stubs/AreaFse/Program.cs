// Stand-in for the local AREAFSE service (SESAM-Vitale: card readers and the insurance network).
// Listens on http://127.0.0.1:<port>/areafse/<operation> and answers each operation PrilaVo calls with an
// XML document whose root is HTTPResponse (codeRetour, libRetour, idSession, then the operation's data).
//
// Usage: mono AreaFse.exe <port> <cardsFolder>
//   <cardsFolder>/cps.xml  the health professional's CPS card: root <empreinteCPS> with its <situation> elements
//   <cardsFolder>/cv.xml   the Vitale card: root <empreinteCV> with its <beneficiaire> elements
//   <cardsFolder>/factures.xml (optional) invoices already on the service: root <extractFactures> with <facture>
//                          (numFacture, dateFacture) children
//   <cardsFolder>/rsps.xml (optional) the payment returns the insurers send: root <extractRSPs> with <fichierRSP>
//                          children; extraireRSPs answers it with only the RSPs of the invoices the service holds
//   <cardsFolder>/<operation>.xml (optional) a whole HTTPResponse to send for that operation instead
//                          (e.g. a reply with a negative codeRetour)
// Kept: invoices (batched into numbered lots by mettreEnLot; lots go LOT, A_TRANSMETTRE, EMIS) and the attachments
// ajouterPJ receives (NEW, EMIS when transmitted, ARCHIVE when acknowledged at the next exchange); extraireLots and
// extraireTALNEVEX report all of them, whatever date is asked.
// Every call is appended to <cardsFolder>/requests.log as "operation?query" (+ " body=<body>" when there is one).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Web;
using System.Xml.Linq;

namespace AreaFse
{
    public static class Program
    {
        static string cards;
        static readonly HashSet<string> sessions = new HashSet<string>();
        static readonly Dictionary<string, XElement> paramPS = new Dictionary<string, XElement>();
        static readonly Dictionary<string, XElement> invoices = new Dictionary<string, XElement>();
        static readonly List<XElement> organismes = new List<XElement>();
        static readonly List<XElement> pjs = new List<XElement>();
        static readonly List<XElement> lots = new List<XElement>();
        static DateTime readerClock = DateTime.Now;
        static int counter = 0;

        public static void Main(string[] args)
        {
            int port = int.Parse(args[0]);
            cards = args.Length > 1 ? args[1] : ".";
            var known = Card("factures.xml");
            if (known != null)
                foreach (var f in known.Elements("facture")) invoices[(string)f.Element("numFacture")] = f;
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            Console.WriteLine("AREAFSE stand-in listening on 127.0.0.1:" + port);
            while (true)
            {
                var ctx = listener.GetContext();
                try { Handle(ctx); }
                catch (Exception ex) { Console.Error.WriteLine(ex); try { ctx.Response.StatusCode = 500; ctx.Response.Close(); } catch { } }
            }
        }

        static void Handle(HttpListenerContext ctx)
        {
            string path = ctx.Request.Url.AbsolutePath.TrimEnd('/');
            string op = path.Substring(path.LastIndexOf('/') + 1);
            string body;
            using (var r = new StreamReader(ctx.Request.InputStream, Encoding.UTF8)) body = r.ReadToEnd();
            var q = HttpUtility.ParseQueryString(ctx.Request.Url.Query, Encoding.UTF8);
            File.AppendAllText(Path.Combine(cards, "requests.log"),
                op + ctx.Request.Url.Query + (body.Length > 0 ? " body=" + body.Replace("\r", "").Replace("\n", " ") : "") + "\n");

            XElement reply;
            string canned = Path.Combine(cards, op + ".xml");
            if (File.Exists(canned)) reply = XElement.Load(canned);
            else reply = Answer(op, q, body);

            byte[] bytes = new UTF8Encoding(false).GetBytes(new XDocument(new XDeclaration("1.0", "UTF-8", null), reply).ToString());
            ctx.Response.ContentType = "application/xml; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        static XElement Ok(string idSession, params object[] content)
        {
            return new XElement("HTTPResponse", new XElement("codeRetour", "0"), new XElement("libRetour", "OK"),
                new XElement("idSession", idSession ?? ""), content);
        }

        static XElement Error(string idSession, int code, string text)
        {
            return new XElement("HTTPResponse", new XElement("codeRetour", code), new XElement("libRetour", text),
                new XElement("idSession", idSession ?? ""));
        }

        static XElement Card(string name)
        {
            string f = Path.Combine(cards, name);
            return File.Exists(f) ? XElement.Load(f) : null;
        }

        static XElement Answer(string op, System.Collections.Specialized.NameValueCollection q, string body)
        {
            string sid = q["idSession"];
            string fact = (q["numIdentFact"] ?? "").Trim();
            switch (op)
            {
                case "ouvrirSession":
                    sid = "S" + (++counter).ToString("000000");
                    sessions.Add(sid);
                    return Ok(sid);
                case "verifierSession":
                    return sessions.Contains(sid ?? "") ? Ok(sid) : Error(sid, -4, "Session inconnue ou expirée");
                case "fermerSession":
                    sessions.Remove(sid ?? "");
                    return Ok(sid);
                case "lireCPS":
                    {
                        var cps = Card("cps.xml");
                        return cps == null ? Error(sid, -20, "Pas de carte CPS dans le lecteur") : Ok(sid, cps);
                    }
                case "lireCV":
                    {
                        var cv = Card("cv.xml");
                        return cv == null ? Error(sid, -21, "Pas de carte Vitale dans le lecteur") : Ok(sid, cv);
                    }
                case "lireDateLecteur":
                    return Ok(sid, new XElement("lireDateLecteur", new XElement("dateHeureLect", readerClock.ToString("yyyyMMddHHmmss"))));
                case "modifierDateLecteur":
                    readerClock = DateTime.ParseExact(q["dateHeureLect"], "yyyyMMddHHmmss", null);
                    return Ok(sid);
                case "recupererParamPS":
                    return paramPS.ContainsKey(fact) ? Ok(sid, new XElement(paramPS[fact])) : Error(sid, -6, "Paramètres PS inexistants");
                case "creerParamPS":
                case "modifierParamPS":
                    {
                        var p = Parse(q["paramPS"] ?? body);
                        if (fact.Length == 0) fact = ((string)p?.Element("numIdentFact") ?? "").Trim();
                        if (op == "creerParamPS" && paramPS.ContainsKey(fact)) return Error(sid, -7, "Paramètres PS déjà créés");
                        if (op == "modifierParamPS" && !paramPS.ContainsKey(fact)) return Error(sid, -6, "Paramètres PS inexistants");
                        paramPS[fact] = p ?? new XElement("paramPS");
                        return Ok(sid);
                    }
                case "supprimerParamPS":
                    return paramPS.Remove(fact) ? Ok(sid) : Error(sid, -6, "Paramètres PS inexistants");
                case "creerOrganisme":
                    organismes.Add(Parse(q["organisme"] ?? body) ?? new XElement("organisme"));
                    return Ok(sid);
                case "recupererListeLibellesTauxExonerations":
                    {
                        var list = Card("exonerations.xml") ?? new XElement("listeLibellesTaux",
                            Taux("1", "Exonération ALD"), Taux("3", "Soins particuliers exonérés"), Taux("4", "Invalidité"), Taux("9", "FSV"));
                        return Ok(sid, list);
                    }
                case "facturer":
                case "assistanceSTS":
                    {
                        // The invoice comes form-encoded in the body ("facture=<xml>&topSimulation=0|1...").
                        var form = HttpUtility.ParseQueryString(body, Encoding.UTF8);
                        var invoice = Parse(form["facture"]);
                        if (invoice == null) return Error(sid, -50, "Facture illisible");
                        var fr = Invoice(invoice);
                        string num = (string)fr.Element("numFacture") ?? (++counter).ToString("000000000");
                        if (op == "facturer" && form["topSimulation"] != "1")
                            invoices[num] = new XElement("facture", new XElement("numFacture", num),
                                new XElement("dateFacture", (string)fr.Element("dateFacture") ?? DateTime.Now.ToString("yyyyMMdd")), new XElement("numIdentFact", fact),
                                new XElement("modeSecur", (string)fr.Element("modeSecur")));
                        return Ok(sid, fr);
                    }
                case "supprimerFacture":
                    {
                        string num = q["numFacture"] ?? "";
                        return invoices.Remove(num) || invoices.Remove(num.TrimStart('0')) ? Ok(sid) : Error(sid, -30, "Facture inconnue");
                    }
                case "securiserFacture":
                    {
                        XElement f;
                        if (!invoices.TryGetValue(q["numFacture"] ?? "", out f)) return Error(sid, -30, "Facture inconnue");
                        f.SetElementValue("modeSecur", "SESAM_VITALE");
                        return Ok(sid);
                    }
                case "extraireFacturesJamaisMisesEnLot":
                    return Ok(sid, new XElement("extractFactures", invoices.Values.Where(f => f.Element("refLot") == null)));
                case "ajouterPJ":
                    {
                        var form = HttpUtility.ParseQueryString(body, Encoding.UTF8);
                        var pj = new XElement("PJ", new XElement("idPJ", ++counter), new XElement("numFacture", form["numFacture"] ?? ""));
                        pjs.Add(new XElement("dossier", new XElement("codeAction", "AUCUNE"), new XElement("etatDossier", "NEW"),
                            new XElement("dateHeureEtatDossier", Now()), new XElement("diagnostic"), pj));
                        return Ok(sid, pj);
                    }
                case "mettreEnLot":
                    {
                        var waiting = invoices.Values.Where(f => f.Element("refLot") == null).ToList();
                        if (waiting.Count == 0) return Ok(sid);
                        string refLot = (lots.Count + 1).ToString("000");
                        waiting.ForEach(f => f.SetElementValue("refLot", refLot));
                        lots.Add(new XElement("lot", new XElement("refLot", refLot),
                            new XElement("dateLot", DateTime.Now.ToString("yyyyMMdd")), new XElement("topDRE", 0),
                            new XElement("numIdentFact", fact), new XElement("numIdentSignataire", q["numIdentSignataire"]),
                            new XElement("numOrgaDest"), new XElement("etatLot", "LOT"), new XElement("dateHeureEtatLot", Now()),
                            new XElement("diagAnomalie"), new XElement("traitAnomalie"),
                            waiting.Select(f => new XElement("facture", f.Element("numFacture"), f.Element("dateFacture"),
                                new XElement("etatFacture", "LOT"), new XElement("dateHeureEtatFacture", Now())))));
                        return Ok(sid);
                    }
                case "mettreEnFichier":
                    Move(lots, "Lot", "LOT", "A_TRANSMETTRE");
                    return Ok(sid);
                case "teletransmettre":
                    // The mailbox brings the acknowledgements of what was sent before, then (topEnvoyer=1) sends what waits.
                    Move(pjs, "Dossier", "EMIS", "ARCHIVE");
                    if (q["topEnvoyer"] == "1")
                    {
                        Move(lots, "Lot", "A_TRANSMETTRE", "EMIS");
                        Move(pjs, "Dossier", "NEW", "EMIS");
                    }
                    return Ok(sid);
                case "extraireLots":
                    return Ok(sid, new XElement("extractLots", new XElement("dateHeureGeneration", Now()), lots));
                case "extraireTALNEVEX":
                    return Ok(sid, new XElement("extractTALNEVEX", pjs));
                case "extraireRSPs":
                    {
                        var rsps = Card("rsps.xml");
                        if (rsps == null) return Ok(sid);
                        rsps.Descendants("RSP").Where(r => !invoices.ContainsKey((string)r.Element("numFacture") ?? "")).Remove();
                        return Ok(sid, rsps);
                    }
                case "traiterLotAReconstituer":
                    return lots.Any(l => (string)l.Element("refLot") == q["refLot"] && (string)l.Element("dateLot") == q["dateLot"])
                        ? Ok(sid) : Error(sid, -40, "Lot inconnu");
                case "creerDREAnnulation":
                    return invoices.ContainsKey(q["numFacture"] ?? "") ? Ok(sid) : Error(sid, -30, "Facture inconnue");
                default:
                    return Error(sid, -1, "Opération inconnue : " + op);
            }
        }

        // The invoice as the network prices it: each prestationFR gets its AMO part (LPP tariff x AMO rate, rounded to
        // the cent) and AMC part (as asked), and totalFacture sums them with the fees.
        static XElement Invoice(XElement request)
        {
            var fr = new XElement("factureFR", request.Elements().Where(e => e.Name != "totalFacture"));
            long total = 0, amo = 0, amc = 0;
            int n = 0;
            foreach (var p in fr.Elements("prestationFR"))
            {
                n++;
                long fees = Cents(p.Element("montantHonoraires"));
                long tariff = Cents(p.Element("LPP")?.Element("tarifLPP"));
                long rate = Cents(p.Element("tauxRemboursementAMO"));
                long partAmo = tariff > 0 && rate > 0 ? (tariff * rate + 50) / 100 : Cents(p.Element("montantRemboursementAMO"));
                long partAmc = Math.Min(Cents(p.Element("montantRemboursementAMC")), Math.Max(0, fees - partAmo));
                p.SetElementValue("montantRemboursementAMO", partAmo);
                p.SetElementValue("montantRemboursementAMC", partAmc);
                total += fees; amo += partAmo; amc += partAmc;
            }
            fr.Add(new XElement("totalFacture", new XElement("nbPresta", n), new XElement("totalFacture", total),
                new XElement("totalRemboursableAmo", amo), new XElement("totalParticipationAssure", total - amo - amc),
                new XElement("totalTheoriqueRemboursableAmc", amc), new XElement("totalRemboursableAmc", amc)));
            return fr;
        }

        static string Now()
        {
            return DateTime.Now.ToString("yyyyMMddHHmmss");
        }

        // Puts each item (lot or attachment dossier) in state `from` into state `to`, and a lot's invoices with it.
        static void Move(IEnumerable<XElement> items, string kind, string from, string to)
        {
            foreach (var e in items.Where(i => (string)i.Element("etat" + kind) == from))
            {
                e.SetElementValue("etat" + kind, to);
                e.SetElementValue("dateHeureEtat" + kind, Now());
                Move(e.Elements("facture"), "Facture", from, to);
            }
        }

        static long Cents(XElement e)
        {
            long v;
            return e != null && long.TryParse(e.Value.Trim(), out v) ? v : 0;
        }

        static XElement Taux(string key, string label)
        {
            return new XElement("libelleTaux", new XElement("cleLibelleTaux", key), new XElement("libelle", label));
        }

        static XElement Parse(string xml)
        {
            if (string.IsNullOrWhiteSpace(xml)) return null;
            try { return XElement.Parse(xml.Trim()); } catch { return null; }
        }
    }
}
