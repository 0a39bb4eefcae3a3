/*
 * Runs every database step over one OleDb connection that all Db instances share through a static
 * field. The constructor opens it, the query methods use it, and the static Close ends it. Client
 * addresses are read into Client objects and the store address comes back as one string from
 * Paramètres. Coordinates are written back as longitude and latitude, with an insert as fallback
 * for clients that have no E_Mail row. Close has to come last, since it nulls the connection for
 * every instance.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Data;

namespace Geocoder
{
    class Db
    {
        /// <summary>
        /// Static, so constructing a second Db replaces the connection that every instance uses.
        /// </summary>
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
                // Any failure while opening surfaces as this one generic exception, and the
                // original exception is not passed on.
                throw new Exception("Erreur de connexion avec la base de données");
            }
        }

        /// <summary>
        /// Appends to the caller's list and returns that same list. A query that returns no rows
        /// throws, and the catch turns any failure into the same message.
        /// </summary>
        public List<Client> GetAdresseAllClient(List<Client> clients)
        {
            try
            {
                // The expression joins adresse1, a space, adresse2, a comma and space, then
                // CodePostal. The WHERE repeats it to drop rows where it yields ''. For example,
                // adresse1 '12 rue X', adresse2 Null and CodePostal '75001' give '12 rue X ,
                // 75001'.
                System.Data.OleDb.OleDbCommand cmd = new System.Data.OleDb.OleDbCommand("SELECT distinct [N°], IIF(CodePostal <> '' AND (adresse1 <> '' OR adresse2 <> ''),IIF(Not ISNULL(CodePostal),(IIF(Not ISNULL(adresse1),adresse1,'') +' '+ IIF(Not ISNULL(adresse2),adresse2,'') + ', ' + IIF(Not ISNULL(CodePostal),CodePostal,'')),''),'') as adresse FROM[Saisie des Clients] WHERE IIF(CodePostal <> '' AND(adresse1 <> '' OR adresse2 <> ''), IIF(Not ISNULL(CodePostal), (IIF(Not ISNULL(adresse1), adresse1, '') + ' ' + IIF(Not ISNULL(adresse2), adresse2, '') + ', ' + IIF(Not ISNULL(CodePostal), CodePostal, '')), ''), '') <> ''; ", db);
                System.Data.OleDb.OleDbDataReader reader = cmd.ExecuteReader();
                if (reader.HasRows)
                {
                    while (reader.Read())
                    {
                        Client c = new Client();
                        // A Null N° leaves Id at its default of 0.
                        if (!reader.IsDBNull(reader.GetOrdinal("N°")))
                        {
                            c.Id = reader.GetInt32(reader.GetOrdinal("N°"));
                        }
                        if (!reader.IsDBNull(reader.GetOrdinal("adresse")))
                        {
                            c.Adresse = reader.GetString(reader.GetOrdinal("adresse"));
                        }
                        clients.Add(c);
                    }
                }
                else
                {
                    throw new Exception("Erreur de la récupération des adresses de tous les clients en base de données");
                }
                return clients;
            }
            catch (Exception e)
            {
                throw new Exception("Erreur de la récupération des adresses de tous les clients en base de données");
            }
        }

        public string GetMagAdresse()
        {
            try
            {
                string adresse = "";
                System.Data.OleDb.OleDbCommand cmd = new System.Data.OleDb.OleDbCommand("SELECT [Adresse ligne 1] & ' ' & [Adresse ligne 2] & ', ' & [Code Postal] as pos from Paramètres", db);
                System.Data.OleDb.OleDbDataReader reader = cmd.ExecuteReader();
                if (reader.HasRows)
                {
                    // Only the first row of Paramètres is read, and a Null result leaves the empty
                    // string.
                    reader.Read();
                    if (!reader.IsDBNull(reader.GetOrdinal("pos")))
                    {
                        adresse = reader.GetString(reader.GetOrdinal("pos"));
                    }
                }
                else
                {
                    throw new Exception("Erreur récupération adresse magasin");
                }
                return adresse;
            }
            catch (Exception e)
            {
                throw new Exception("Erreur récupération adresse magasin");
            }
        }

        public void InsertMagGeocode(Point point)
        {
            if(point != null)
            {
                // OleDb binds ? placeholders by position, so the parameter order must match the
                // SQL and the names are ignored. With no WHERE clause every Paramètres row is
                // updated, and anything other than exactly one affected row throws. A null point
                // does nothing.
                System.Data.OleDb.OleDbCommand cmd = new System.Data.OleDb.OleDbCommand("UPDATE [Paramètres] SET longitude = ?, latitude = ?;", db);
                cmd.Parameters.AddWithValue("@longitude", point.Longitude);
                cmd.Parameters.AddWithValue("@latitude", point.Latitude);
                if (cmd.ExecuteNonQuery() != 1)
                {
                    throw new Exception("Erreur insert données magasin");
                }
            }
        }

        public void InsertUnGeocode(Client client)
        {
            if (client.Point != null)
            {
                    System.Data.OleDb.OleDbCommand cmd = new System.Data.OleDb.OleDbCommand("UPDATE E_Mail SET longitude = ?, latitude = ? Where Lien = ?;", db);
                    cmd.Parameters.AddWithValue("@longitude", client.Point.Longitude);
                    cmd.Parameters.AddWithValue("@latitude", client.Point.Latitude);
                    cmd.Parameters.AddWithValue("@lien", client.Id);
                    // Zero affected rows, or more than one, fall through to inserting a new row
                    // for this Id.
                    if (cmd.ExecuteNonQuery() != 1 )
                    {
                        // Values bind by position: the Id goes first, then latitude into the
                        // eleventh column and longitude into the twelfth.
                        System.Data.OleDb.OleDbCommand cm = new System.Data.OleDb.OleDbCommand("INSERT INTO E_Mail VALUES (?,null,null,null,null,-1,0,-1,null,0,?,?)", db);
                        cm.Parameters.AddWithValue("@lien", client.Id);
                        cm.Parameters.AddWithValue("@latitude", client.Point.Latitude);
                        cm.Parameters.AddWithValue("@longitude", client.Point.Longitude);
                    if(cm.ExecuteNonQuery() != 1) { 
                        throw new Exception("Erreur insert données clients");
                        }
                    }
            }
        }

        /// <summary>
        /// Closes and nulls the shared connection, so no Db instance can run queries until a new Db
        /// is constructed.
        /// </summary>
        public static void Close()
        {
            db.Close();
            db = null;
        }
    }
}
