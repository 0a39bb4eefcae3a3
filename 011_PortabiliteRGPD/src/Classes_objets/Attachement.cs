/*
 * Holds one file attached to the client in the Fichiers_attaches table of WorkingDb: its name,
 * category, path on disk and date cut to ten characters. Client.RecuperationDonneesAtt fills it,
 * and Magasin.GetAttachement copies the file at Path into a folder named after Categorie.
 */
using System.Data.OleDb;
using PortabiliteRGPD.Classes_utilitaire;

namespace PortabiliteRGPD.Classes_objets
{
    public class Attachement
    {
        private string nom;
        private string categorie;
        private string path;
        private string date;

        public Attachement(string nom, string categorie, string path, string date)
        {
            this.Nom = nom;
            this.Categorie = categorie;
            this.Path = path;
            this.Date = date;
        }

        public string Nom
        {
            get => nom;
            set => nom = value;
        }

        public string Categorie
        {
            get => categorie;
            set => categorie = value;
        }

        public string Path
        {
            get => path;
            set => path = value;
        }

        public string Date
        {
            get => date;
            set => date = value;
        }
    }
}
