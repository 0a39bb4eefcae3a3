/*
 * Entry point that runs the whole export and writes a result XML file next to the executable. On
 * success it loads the shop and client, builds and zips the export, and lets EnvoieEmail write
 * code 0. Any exception instead produces an error result, whose code is the last value the helpers
 * stored in the shared codeErreur.
 */
using System;
using System.IO;
using Newtonsoft.Json;
using PortabiliteRGPD.Classes_utilitaire;

namespace PortabiliteRGPD
{
    internal class Program
    {
        /// <summary>
        /// Shared across the program: helpers set it just before a failure they expect, and Main
        /// reads it only in its catch block.
        /// </summary>
        public static int codeErreur;

        private static void Main(string[] args)
        {
            try
            {
                var monMag = Utilitaire.RecuperationDonneesMag();
                string d = DateTime.Now.ToString();
                // Strips spaces, slashes and colons from the current date-time, so '01/02/2020
                // 10:15:00' gives '01022020101500', then puts the client id in front to form the
                // folder and archive name.
                d = monMag.Client.IdClient + "_" + d.Replace(" ", "").Replace("/", "").Replace(":", "");
                string path = monMag.GenererLesFichier(monMag.Client.NomClient + "_" + monMag.Client.PrenomClient + "_" + d, monMag.ToJson());
                monMag.EnvoieEmail(path);
            }
            catch
            {
                var fichierDeSortie = new StreamWriter(@".\LORRONIX_R_Api_Portabilite.xml");
                string libelleErreur = null;
                switch (codeErreur)
                {
                    case 21:
                        libelleErreur = "fichier LORRONIX_Api_Portabilite.xml introuvable";
                        break;

                    case 31:
                        libelleErreur = "Base de donnée \"Donnee_32.accdb\" introuvable";
                        break;

                    case 32:
                        libelleErreur = "Base de donnée \"Temporaire.accdb\" introuvable";
                        break;

                    case 33:
                        libelleErreur = "Base de donnée \"SV140.accdb\" introuvable";
                        break;

                    default:
                        // A code that none of the helpers set, including the initial 0, is
                        // reported as 666.
                        codeErreur = 666;
                        libelleErreur = "Erreur Inconnu";
                        break;
                }
                fichierDeSortie.Write(
                    "<Portabilite><RGPD>" +
                    "<resultat>" +
                    "<libelleErreur>" + libelleErreur + "</libelleErreur>" +
                    "<codeErreur>" + codeErreur.ToString() + "</codeErreur>" +
                    "</resultat>" +
                    "<donnees><path></path></donnees>" +
                    "</RGPD></Portabilite>");
                fichierDeSortie.Close();
            }
        }
    }
}
