/*
 * Holds a resource's id, label and EstCo flag as plain get/set properties that store values
 * unchanged, with no validation.
 */
using Newtonsoft.Json.Linq;

namespace Optimum_Sign
{
    public class Ressource
    {
        private string id;
        private string libelle;
        private bool estCo;

        /// <summary>
        /// Assigns through the properties, so the values are stored exactly as passed, including
        /// null strings.
        /// </summary>
        public Ressource(string id, string libelle, bool estCo)
        {
            Id = id;
            Libelle = libelle;
            EstCo = estCo;
        }

        /// <summary>
        /// Leaves both strings null and EstCo false until they are set through the properties.
        /// </summary>
        public Ressource()
        {
            Id = null;
            Libelle = null;
            EstCo = false;
        }

        
    

        #region Accesseur

       

        public string Id
        {
            get
            {
                return id;
            }

            set
            {
                id = value;
            }
        }

       

        public string Libelle
        {
            get
            {
                return libelle;
            }

            set
            {
                libelle = value;
            }
        }

        

        public bool EstCo
        {
            get
            {
                return estCo;
            }

            set
            {
                estCo = value;
            }
        }

        #endregion



    }


  
}
