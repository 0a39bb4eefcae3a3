/*
 * Models a signature request exchanged with a server as hand-built JSON over a WebSocket. The
 * creating constructor sends a signatureRequest and keeps the returned id, status and result.
 * EnvoieSignature then polls with signatureCheck until the server returns a base64 document. Every
 * caller-supplied value put into the JSON passes through EchapperJson first.
 */
using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;


namespace Optimum_Sign.Classes_objet
{
    public class Signature
    {

        private string url;

        private int idSignature;
        private int status;
        /// <summary>
        /// These are static so AjoutSignature can hand the status and result back to the
        /// constructor that called it, which means every instance shares them.
        /// </summary>
        private static int statu;

        private int result;
        private static int resul;

       

      

        public Signature(string idRessource, string url, string msg)
        {
            // AjoutSignature fills statu and resul, so it must run before those values are copied
            // into this instance.
            IdSignature = AjoutSignature(idRessource, url, msg);
            Status = statu;
            Result = resul;
            Url = url;
        }

        public Signature(int idSignature, string url)
        {
            IdSignature = idSignature;
            Status = 0;
            Result = 0;
            Url = url;
        }

        public Signature()
        {
            IdSignature = 0;
            Status = 0;
            Result = 0;
            Url = null;
        }


        public int IdSignature { get => idSignature; set => idSignature = value; }
        public int Status { get => status; set => status = value; }
        public string Url { get => url; set => url = value; }
        public int Result { get => result; set => result = value; }

        #region Methode 



        public int AjoutSignature(string idRessource, string url, string mesg)
        {
            Classes_Traitement.WebSocketHelper wc = new Classes_Traitement.WebSocketHelper(url);
            string msg = "{\"messageType\":\"signatureRequest\",\"data\":{\"identifiant_ressource\": \"" + EchapperJson(idRessource) + "\",\"libelle_document\":\"" + EchapperJson(mesg) + "\"}}";
            JObject p = JObject.Parse(wc.EnvoyerWebSocket(msg));
            statu = Convert.ToInt32(p["Statut"]);
            resul = Convert.ToInt32(p["result"]);
            return Convert.ToInt32(p["historique_signature_id"]);
        }

        private int RecupStatus(string idRessource)
        {
            Classes_Traitement.WebSocketHelper wc = new Classes_Traitement.WebSocketHelper(url);
            string msg = "{\"messageType\":\"signatureRequest\",\"data\":{\"identifiant_ressource\": \"" + EchapperJson(idRessource) + "\",\"libelle_document\":\"test message\"}}";
            JObject p = JObject.Parse(wc.EnvoyerWebSocket(msg));
            return Convert.ToInt32(p["Status"]);
        }

        public string EnvoieSignature()
        {
            Classes_Traitement.WebSocketHelper wc = new Classes_Traitement.WebSocketHelper(url);
            string msg = " { \"messageType\":\"signatureCheck\", \"data\":{ \"historique_signature_id\":\"" + IdSignature.ToString() + "\" } }";
            // Makes up to 30 attempts. Each attempt includes the helper's one-second pause before
            // opening, plus a one-second pause after an empty reply, so roughly a minute passes
            // before null is returned.
            for (int c = 0; c < 30; c++)
            {
                JObject p = JObject.Parse(wc.EnvoyerWebSocket(msg));
                if (!string.IsNullOrEmpty(p["base_64_document"].ToString()))
                {
                    Result = Convert.ToInt32(p["result"]);
                    return p["base_64_document"].ToString();
                }
                else
                {
                    System.Threading.Thread.Sleep(1000);
                }
            }
            return null;
        }

        private static string EchapperJson(string valeur)
        {
            // JsonConvert.ToString yields a quoted, escaped JSON literal. For a"b it gives "a\"b",
            // and stripping the first and last characters leaves a\"b, ready to sit between
            // quotes. Null becomes an empty string.
            string texte = JsonConvert.ToString(valeur ?? string.Empty);
            return texte.Substring(1, texte.Length - 2);
        }






        #endregion
    }


}
