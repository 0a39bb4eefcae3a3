/*
 * Holds one customer's identity, address, contact and visit details as plain strings, with get/set
 * properties over private fields and no validation.
 */
namespace TableauDeBordOptimum
{
    public class Client
    {
        /// <summary>
        /// Every field starts as an empty string, so a new Client never returns null; a setter
        /// given null stores it, after which the getter returns null.
        /// </summary>
        private string nom = "";
        private string prenom = "";
        private string ville = "";
        private string adresse1 = "";
        private string adresse2 = "";
        private string codePostal = "";
        /// <summary>
        /// Dates are kept as text with no parsing, so their format is whatever the caller assigns.
        /// </summary>
        private string dateDeNaissance = "";
        private string datePremièreVisite = "";
        private string dateDernièreVisite = "";
        /// <summary>
        /// Email and Portable are likewise free text with no format check.
        /// </summary>
        private string email = "";
        private string portable = "";

        public string Nom
        {
            get { return nom; }

            set { nom = value; }
        }

        public string Prenom
        {
            get { return prenom; }

            set { prenom = value; }
        }

        public string Ville
        {
            get { return ville; }

            set { ville = value; }
        }

        public string Adresse1
        {
            get { return adresse1; }

            set { adresse1 = value; }
        }

        public string Adresse2
        {
            get { return adresse2; }

            set { adresse2 = value; }
        }

        public string CodePostal
        {
            get { return codePostal; }

            set { codePostal = value; }
        }

        public string DateDeNaissance
        {
            get { return dateDeNaissance; }

            set { dateDeNaissance = value; }
        }

        /// <summary>
        /// Property names contain accented letters, valid in C# identifiers; code or bindings
        /// referring to them must use the same spelling.
        /// </summary>
        public string DatePremièreVisite
        {
            get { return datePremièreVisite; }

            set { datePremièreVisite = value; }
        }

        public string DateDernièreVisite
        {
            get { return dateDernièreVisite; }

            set { dateDernièreVisite = value; }
        }
        public string Portable
        {
            get { return portable; }

            set { portable = value; }
        }

        public string Email
        {
            get { return email; }

            set { email = value; }
        }
    }
}
