/*
 * Holds one visit record as plain strings and, while it is being built, loads that visit's detail
 * lines from the "TemporaryDb" connection. The constructor copies its eighteen arguments into
 * properties and then calls RecuperationDonneesVisDET. That method selects the rows of
 * T_Visites_Port_DET whose Id_Visite_FK equals Id and turns each row into a VisiteDET. It then
 * turns the list into a JSON object tree and stores it in VisitesDET. Creating a Visite therefore
 * needs the database to be reachable.
 */
using Newtonsoft.Json;
using PortabiliteRGPD.Classes_utilitaire;
using System;
using System.Collections.ObjectModel;
using System.Data.OleDb;

namespace PortabiliteRGPD.Classes_objets
{
    public class Visite
    {
        private string id;
        private string dateVisite;
        private string typeVisite;
        private string idVisiteDossier;
        private string noFacture;
        private string dateFacture;
        private string noDevis;
        private string conseiller;
        private string dateOrdonnance;
        private string prescripteur;
        private string acompte;
        private string totalTTC;
        private string totalTPRO;
        private string totalTPRC;
        private string dateLivraison;
        private string dateEncaissement;
        private string forfaitRC1;
        private string forfaitRC2;
        /// <summary>
        /// Typed as object because it holds the untyped result of JsonConvert.DeserializeObject,
        /// not a collection of VisiteDET.
        /// </summary>
        private object visitesDET;

        public string Id { get => id; set => id = value; }
        public string DateVisite { get => dateVisite; set => dateVisite = value; }
        public string TypeVisite { get => typeVisite; set => typeVisite = value; }
        public string IdVisiteDossier { get => idVisiteDossier; set => idVisiteDossier = value; }
        public string NoFacture { get => noFacture; set => noFacture = value; }
        public string DateFacture { get => dateFacture; set => dateFacture = value; }
        public string NoDevis { get => noDevis; set => noDevis = value; }
        public string Conseiller { get => conseiller; set => conseiller = value; }
        public string DateOrdonnance { get => dateOrdonnance; set => dateOrdonnance = value; }
        public string Prescripteur { get => prescripteur; set => prescripteur = value; }
        public string Acompte { get => acompte; set => acompte = value; }
        public string TotalTTC { get => totalTTC; set => totalTTC = value; }
        public string TotalTPRO { get => totalTPRO; set => totalTPRO = value; }
        public string TotalTPRC { get => totalTPRC; set => totalTPRC = value; }
        public string DateLivraison { get => dateLivraison; set => dateLivraison = value; }
        public string DateEncaissement { get => dateEncaissement; set => dateEncaissement = value; }
        public string ForfaitRC1 { get => forfaitRC1; set => forfaitRC1 = value; }
        public string ForfaitRC2 { get => forfaitRC2; set => forfaitRC2 = value; }
        public object VisitesDET { get => visitesDET; set => visitesDET = value; }

        public Visite (string id, string dateVisite, string typeVisite, string idVisiteDossier, string noFacture, string dateFacture, string noDevis, string conseiller,
            string dateOrdonnance, string prescripteur, string acompte, string totalTTC, string totalTPRO, string totalTPRC, string dateLivraison, string dateEncaissement,
            string forfaitRC1, string forfaitRC2)
        {
            Id = id;
            DateVisite = dateVisite;
            TypeVisite = typeVisite;
            IdVisiteDossier = idVisiteDossier;
            NoFacture = noFacture;
            DateFacture = dateFacture;
            NoDevis = noDevis;
            Conseiller = conseiller;
            DateOrdonnance = dateOrdonnance;
            Prescripteur = prescripteur;
            Acompte = acompte;
            TotalTTC = totalTTC;
            TotalTPRO = totalTPRO;
            TotalTPRC = totalTPRC;
            DateLivraison = dateLivraison;
            DateEncaissement = dateEncaissement;
            ForfaitRC1 = forfaitRC1;
            ForfaitRC2 = forfaitRC2;
            // Must stay after the Id assignment, because the detail query filters on Id. A null id
            // makes Id.ToString() throw, so the constructor fails.
            VisitesDET = RecuperationDonneesVisDET();
        }

        private Object RecuperationDonneesVisDET()
        {
            Collection<VisiteDET> VisitesDETLst = new Collection<VisiteDET>();
            OleDbConnection con1 = GestionDb.getConnection("TemporaryDb");
            con1.Open();
            // OleDb binds "?" placeholders by position, so this one placeholder receives the
            // single parameter added below.
            OleDbCommand sqlCom1 = new OleDbCommand("SELECT * FROM T_Visites_Port_DET WHERE Id_Visite_FK = ?;", con1);
            // The parameter name is ignored by OleDb; only its order matters.
            sqlCom1.Parameters.AddWithValue("?", Id.ToString());
            OleDbDataReader sqlRead = sqlCom1.ExecuteReader();
            while (sqlRead.Read())
            {
                // Arguments follow the VisiteDET constructor order exactly. Because every
                // parameter is a string, a swapped column would still compile. A NULL column
                // becomes an empty string through DBNull.ToString(). A column name absent from the
                // table makes the indexer throw.
                VisiteDET visDET = new VisiteDET(sqlRead["Nu_Equipement"].ToString(), sqlRead["Typ_Equipement"].ToString(), sqlRead["no_Ligne"].ToString(), sqlRead["Typ_Article"].ToString(), sqlRead["Designation"].ToString(),
                    sqlRead["Fournisseur"].ToString(), sqlRead["Oeil"].ToString(), sqlRead["Geometrie"].ToString(), sqlRead["Matiere"].ToString(), sqlRead["Correction"].ToString(), sqlRead["Ecart_Pup"].ToString(),
                    sqlRead["Hauteur"].ToString(), sqlRead["Correction_Prisme"].ToString(), sqlRead["Prix_Unit_TTC"].ToString(), sqlRead["Rem_Unit_TTC"].ToString(), sqlRead["Quantite"].ToString(), sqlRead["Code_LPP"].ToString(),
                    sqlRead["Base_Ro"].ToString(), sqlRead["taux_RO"].ToString(), sqlRead["Part_RC1"].ToString(), sqlRead["Part_RC2"].ToString());
                try
                {
                    VisitesDETLst.Add(visDET);
                }
                catch (Exception)
                {

                }
            }
            // The reader is closed before its connection, the order OleDb expects.
            sqlRead.Close();
            con1.Close();

            // Serialising and then deserialising without a target type produces a Newtonsoft
            // JArray. Each element is a JObject whose keys are VisiteDET's public property names.
            // A visit with no detail rows yields an empty JArray.
            var jsonVisDET = Newtonsoft.Json.JsonConvert.SerializeObject(VisitesDETLst);
            return JsonConvert.DeserializeObject(jsonVisDET);
        }
    }
}
