/*
 * Describes one detail line of a visit, as read from a T_Visites_Port_DET row in
 * Visite.RecuperationDonneesVisDET. That method fills all twenty-one values through the
 * constructor. The object is then serialised to JSON, where its public property names become the
 * keys.
 */
namespace PortabiliteRGPD.Classes_objets
{
    /// <summary>
    /// Plain data holder with no behaviour. Its only role is to carry one row's columns into JSON.
    /// </summary>
    public class VisiteDET
    {
        /// <summary>
        /// Every field is a string, including prices, quantities, rates and shares. Values keep the
        /// exact text the database reader gave, with an empty string for NULL, and no parsing or
        /// validation happens here.
        /// </summary>
        private string nuEquipement;
        private string typeEquipement;
        private string noLigne;
        private string typeArticle;
        private string designation;
        private string fournisseur;
        private string oeil;
        private string geometrie;
        private string matiere;
        private string correction;
        private string ecartPup;
        private string hauteur;
        private string correctionPrisme;
        private string prixUnitTTC;
        private string remUnitTTC;
        private string quantite;
        private string codeLPP;
        private string baseRo;
        private string tauxRO;
        private string partRC1;
        private string partRC2;

        /// <summary>
        /// Newtonsoft serialises these public properties, not the private fields behind them.
        /// Renaming a property therefore changes the JSON key that ends up in Visite.VisitesDET.
        /// </summary>
        public string NuEquipement { get => nuEquipement; set => nuEquipement = value; }
        public string TypeEquipement { get => typeEquipement; set => typeEquipement = value; }
        public string NoLigne { get => noLigne; set => noLigne = value; }
        public string TypeArticle { get => typeArticle; set => typeArticle = value; }
        public string Designation { get => designation; set => designation = value; }
        public string Fournisseur { get => fournisseur; set => fournisseur = value; }
        public string Oeil { get => oeil; set => oeil = value; }
        public string Geometrie { get => geometrie; set => geometrie = value; }
        public string Matiere { get => matiere; set => matiere = value; }
        public string Correction { get => correction; set => correction = value; }
        public string EcartPup { get => ecartPup; set => ecartPup = value; }
        public string Hauteur { get => hauteur; set => hauteur = value; }
        public string CorrectionPrisme { get => correctionPrisme; set => correctionPrisme = value; }
        public string PrixUnitTTC { get => prixUnitTTC; set => prixUnitTTC = value; }
        public string RemUnitTTC { get => remUnitTTC; set => remUnitTTC = value; }
        public string Quantite { get => quantite; set => quantite = value; }
        public string CodeLPP { get => codeLPP; set => codeLPP = value; }
        public string BaseRo { get => baseRo; set => baseRo = value; }
        public string TauxRO { get => tauxRO; set => tauxRO = value; }
        public string PartRC1 { get => partRC1; set => partRC1 = value; }
        public string PartRC2 { get => partRC2; set => partRC2 = value; }

        /// <summary>
        /// Parameter order must match the positional call in Visite, where for example the no_Ligne
        /// column is passed third and lands in NoLigne. Every parameter is a string, so reordering
        /// them here without updating that call would silently put values in the wrong properties.
        /// </summary>
        public VisiteDET(string nuEquipement, string typeEquipement, string noLigne, string typeArticle, string designation, string fournisseur, string oeil,
            string geometrie, string matiere, string correction, string ecartPup, string hauteur, string correctionPrisme, string prixUnitTTC,
            string remUnitTTC, string quantite, string codeLPP, string baseRo, string tauxRO, string partRC1, string partRC2)
        {
            NuEquipement = nuEquipement;
            TypeEquipement=  typeEquipement;
            NoLigne = noLigne;
            TypeArticle = typeArticle;
            Designation = designation;
            Fournisseur = fournisseur;
            Oeil = oeil;
            Geometrie = geometrie;
            Matiere = matiere;
            Correction = correction;
            EcartPup = ecartPup;
            Hauteur = hauteur;
            CorrectionPrisme = correctionPrisme;
            PrixUnitTTC = prixUnitTTC;
            RemUnitTTC = remUnitTTC;
            Quantite = quantite;
            CodeLPP = codeLPP;
            BaseRo = baseRo;
            TauxRO = tauxRO;
            PartRC1 = partRC1;
            PartRC2 = partRC2;
        }
    }
}
