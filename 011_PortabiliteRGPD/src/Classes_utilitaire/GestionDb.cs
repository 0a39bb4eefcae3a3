/*
 * Builds an unopened Access connection, using the ACE OLEDB 12.0 provider and the path of the
 * named database read under RGPD/donnees in the configuration; the caller opens and closes it.
 */
using System.Data.OleDb;

namespace PortabiliteRGPD.Classes_utilitaire
{
    public abstract class GestionDb
    {
        public static OleDbConnection getConnection(string dbName)
        {
            string cheminDb = CheminDb.TrouverLaBaseDeDonnees(dbName, @".\LORRONIX_Api_Portabilite.xml", "/CLASSIC_II/requete/fonction/RGPD/donnees");
            var connectionStringAccess = @"Provider=Microsoft.ACE.OLEDB.12.0;Data Source = " + cheminDb + ";";
            return new OleDbConnection(connectionStringAccess);
        }
    }
}
