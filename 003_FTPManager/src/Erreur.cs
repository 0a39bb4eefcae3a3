namespace FTP_Manager
{
    /// <summary>
    /// This holds the status code and message that are written to the result XML.
    /// </summary>
    class Erreur
    {
        public string codeErreur;
        public string libelleErreur;

        public Erreur(string codeErreur, string libelleErreur)
        {
            this.codeErreur = codeErreur;
            this.libelleErreur = libelleErreur;
        }
    }
}
