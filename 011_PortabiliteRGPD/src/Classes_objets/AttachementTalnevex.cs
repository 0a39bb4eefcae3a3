namespace PortabiliteRGPD.Classes_objets
{
    /// <summary>
    /// A TALNEVEX document linked to a visit. FullPath is rebuilt under the SesamDb folder. Categorie
    /// holds the raw nature code, which Magasin.GetCategorie turns into a folder label.
    /// </summary>
    public class AttachementTalnevex
    {
        private string nom;
        private string categorie;
        private string fullPath;
        private string date;

        public AttachementTalnevex(string nom, string categorie, string fullPath, string date)
        {

            this.Nom = nom;
            this.Categorie = categorie;
            this.FullPath = fullPath;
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

        public string FullPath
        {
            get => fullPath;
            set => fullPath = value;
        }

        public string Date
        {
            get => date;
            set => date = value;
        }
    }
}
