/*
 * Loads a store's resources from a WebSocket service and sends add and rename requests for them.
 * The constructor sends two ressourcesList requests through one helper, with show_offlines set to
 * 1 and then to 0, and parses each JSON reply into a collection of Ressource. The count, message
 * and result come from the first reply only. AjoutRessource and EditRess each open a new helper
 * and send a single request. Every caller-supplied value passes through Echapper before it is
 * spliced into the hand-built JSON text.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Optimum_Sign.Classes_Traitement;
using System;
using System.Collections.ObjectModel;

namespace Optimum_Sign
{
    public class Magasin
    {
        private string codeAkuiteo;
        /// <summary>
        /// Filled from the show_offlines 1 reply, so it includes offline resources.
        /// </summary>
        private Collection<Ressource> allRessources;   
        /// <summary>
        /// Filled from the show_offlines 0 reply.
        /// </summary>
        private Collection<Ressource> ressourcesCo;
        private int nbRessources;
        private string message;
        private int result;
        
        public Magasin(string codeAkuiteo, string url)
        {
            WebSocketHelper WSH = new WebSocketHelper(url);
            string data1 = "{\"messageType\":\"ressourcesList\"," +
                "\"data\":{\"code_akuiteo\":\"" + Echapper(codeAkuiteo) + "\"," +
                "\"show_offlines\":\"1\"}}";
            string data2 = "{\"messageType\":\"ressourcesList\"," +
                "\"data\":{\"code_akuiteo\":\"" + Echapper(codeAkuiteo) + "\"," +
                "\"show_offlines\":\"0\"}}";
            // The requests run one after the other on the same helper, so the second is sent only
            // after the first reply has returned.
            string json = WSH.EnvoyerWebSocket(data1);
            string json2 = WSH.EnvoyerWebSocket(data2);                        
            // The first reply is parsed again here, so NbRessources, Message and Result describe
            // the list that includes offline resources, not json2.
            JObject listeRessAll = JObject.Parse(json);
            this.CodeAkuiteo = codeAkuiteo;
            this.AllRessources = this.GetRessource(json);
            this.RessourcesCo = this.GetRessource(json2);
            this.NbRessources = Convert.ToInt32(listeRessAll["nb_ressources"]);
            this.Message = listeRessAll["message"].ToString();
            this.Result = Convert.ToInt32(listeRessAll["result"]);                       
        }

        /// <summary>
        /// Leaves both collections null, so callers must check them before iterating.
        /// </summary>
        public Magasin()
        {
            this.codeAkuiteo = null;
            this.allRessources = null; 
            this.ressourcesCo = null;
            this.nbRessources = 0;
            this.message = null;
            this.result = 0;
        }
        public string CodeAkuiteo
        {
            get { return codeAkuiteo; }
            set { codeAkuiteo = value; }
        }              

        public int NbRessources
        {
            get { return nbRessources; }
            set { nbRessources = value; }
        }
        public string Message
        {
            get { return message; }
            set { message = value; }
        }
        public int Result
        {
            get { return result; }
            set { result = value; }
        }

        public Collection<Ressource> AllRessources
        {
            get { return allRessources; }
            set { allRessources = value;}
        }
        public Collection<Ressource> RessourcesCo
        {
            get { return ressourcesCo; }
            set { ressourcesCo = value; }
        }
        //Fonction utilisée pour parser un Json en tableau d'objet Ressource
        private Collection<Ressource> GetRessource(string json)
        {       
            JObject listeRessAll = JObject.Parse(json);
            Collection<Ressource> lesRessources = new Collection<Ressource>();
            // The loop is bounded by nb_ressources rather than the array length; for example, a
            // count of 3 reads indexes 0, 1 and 2 of liste_ressources.
            int nbRess = Convert.ToInt32(listeRessAll["nb_ressources"]);                 
            for(int i = 0;i<nbRess; i++)
            {               
                lesRessources.Add(new Ressource(listeRessAll["liste_ressources"][i]["identifiant_ressource"].ToString(),
                    listeRessAll["liste_ressources"][i]["alias_ressource"].ToString(),
                    Convert.ToBoolean(listeRessAll["liste_ressources"][i]["connecte"].ToString())));
            }
            return lesRessources;
        }
        //Fonction qui ajoute une ressource au magasin 
        public string AjoutRessource(string codeAkuite, string url, string nomRess)
        {      
            string idRess = null;
            WebSocketHelper WSH = new WebSocketHelper(url);          
            string dataList = "{ \"messageType\":\"ressourcesAdd\"," +
                "\"data\":{ \"code_akuiteo\":\"" + Echapper(codeAkuite) +
                "\", \"alias_ressource\":\"" + Echapper(nomRess) + "\"} }";          
            string jsonList = WSH.EnvoyerWebSocket(dataList);
            JObject listeRess = JObject.Parse(jsonList);
            // The new identifier is returned, but AllRessources and RessourcesCo are not
            // refreshed.
            idRess = listeRess["identifiant_ressource"].ToString();
            // Overwrites the Result value set by the constructor.
            this.Result = Convert.ToInt32(listeRess["result"]);
            return idRess;          
        }
        //Fonction qui permet de changer le nom de l'alias d'un ressource
        public string EditRess(string codeAkuite, string url, string idRess, string newNomRess)
        {
            WebSocketHelper WSH = new WebSocketHelper(url);
            string dataList = "{ \"messageType\":\"ressourcesEdit\"," +
                "\"data\":{ \"code_akuiteo\":\"" + Echapper(codeAkuite) + 
                "\", \"identifiant_ressource\":\"" + Echapper(idRess) +             
                "\",\"new_alias_ressource\":\"" + Echapper(newNomRess) +"\"} }";
            string jsonList = WSH.EnvoyerWebSocket(dataList);
            JObject listeRess = JObject.Parse(jsonList);
            // The result is returned as text and, unlike in AjoutRessource, is not stored in
            // Result.
            return listeRess["result"].ToString();
        }
        //Echappe une valeur pour l'insérer dans une chaîne Json
        private static string Echapper(string valeur)
        {
            // JsonConvert.ToString returns a quoted JSON literal, and null is turned into an empty
            // string first; for example, a"b becomes "a\"b".
            string texte = JsonConvert.ToString(valeur ?? string.Empty);
            // Dropping the first and last characters removes the surrounding quotes and keeps the
            // escapes, so a"b yields a\"b and an empty value yields an empty string.
            return texte.Substring(1, texte.Length - 2);
        }
    }
}
