using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;

namespace WebServiceRCU
{
    /// <summary>
    /// Wraps one OLE DB connection to the CRMAll database, opened by the constructor. Each
    /// GetAll method returns the rows of one table as column name / value pairs, as sent to the
    /// web service.
    /// </summary>
    class Db
    {
        static private System.Data.OleDb.OleDbConnection db;

        public Db(string chaine)
        {
            try
            {
                db = new System.Data.OleDb.OleDbConnection();
                db.ConnectionString = chaine;
                db.Open();
            }
            catch (Exception e)
            {
                throw new Exception("Erreur de connexion avec la base de données");
            }
        }

        public List<Dictionary<string, string>> GetAllIndiv()
        {
            return GetAll("SELECT * FROM INDIV;");
        }

        public List<Dictionary<string, string>> GetAllAchat()
        {
            return GetAll("SELECT * FROM ACH;");
        }

        public List<Dictionary<string, string>> GetAllLettrage()
        {
            return GetAll("SELECT * FROM LETTRAGE;");
        }

        private List<Dictionary<string, string>> GetAll(string requete)
        {
            List<Dictionary<string, string>> lignes = new List<Dictionary<string, string>>();
            System.Data.OleDb.OleDbCommand cmd = new System.Data.OleDb.OleDbCommand(requete, db);
            System.Data.OleDb.OleDbDataReader reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                Dictionary<string, string> ligne = new Dictionary<string, string>();
                for (int i = 0; i < reader.FieldCount; i++)
                {
                    ligne.Add(reader.GetName(i), reader.IsDBNull(i) ? null : reader.GetValue(i).ToString());
                }
                lignes.Add(ligne);
            }
            reader.Close();
            return lignes;
        }
    }
}
