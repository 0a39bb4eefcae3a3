/*
 * Builds an unopened Access connection through the ACE OLEDB provider. It takes the database file
 * path from the donnees node of the settings file, and callers open and close the connection.
 */
using System.Data.OleDb;
using ServiceWebCRMOptimum.Classes_objet;

namespace ServiceWebCRMOptimum.Classes_utilitaire
{
    public abstract class GestionDb
    {
        public static OleDbConnection GetConnection (string dbName)
        {

            string cheminAccess = CheminDb.TrouverLaBaseDeDonnees(dbName, ".\\LORRONIX_Api_MarketingALL.xml", "/CLASSIC_II/requete/fonction/RGPD/donnees");
            var monDb = new OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source = " + cheminAccess + ";");


            return  monDb;
        }


    }
}
