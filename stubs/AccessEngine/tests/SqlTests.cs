using System;
using System.Data;
using System.Data.OleDb;
using System.IO;
using Xunit;

namespace AccessEngine.Tests
{
    /// <summary>Access SQL sent unchanged through the OleDb types, run on a SQLite file.</summary>
    public class SqlTests : IDisposable
    {
        readonly string file = Path.Combine(Path.GetTempPath(), "ae_" + Guid.NewGuid().ToString("N") + ".accdb");
        readonly OleDbConnection cn;

        public SqlTests()
        {
            File.WriteAllText(file + ".sql",
                "CREATE TABLE [Saisie des Clients] ([N°] INTEGER PRIMARY KEY AUTOINCREMENT, Nom TEXT, Prénom TEXT, [Date Naissance] DATETIME, Actif BIT, Solde CURRENCY);" +
                "CREATE TABLE [Fiche Technique Optique] (Lien INT, [Date Visite] DATETIME);" +
                "CREATE TABLE E_Mail (Lien INT, E_Mail TEXT);");
            Database.Create(file, file + ".sql");
            cn = new OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + file + ";Persist Security Info=False;");
            cn.Open();
            Exec("INSERT INTO [Saisie des Clients] (Nom, Prénom, [Date Naissance], Actif, Solde) VALUES ('Dupont', 'Jean', #05/04/1970#, True, 10.5)");
            Exec("INSERT INTO [Saisie des Clients] (Nom, Prénom, [Date Naissance], Actif, Solde) VALUES ('Martin', Null, #12/01/1990 14:30:00#, False, 3)");
            Exec("INSERT INTO [Fiche Technique Optique] (Lien, [Date Visite]) VALUES (1, #03/05/2024#)");
            Exec("INSERT INTO [Fiche Technique Optique] (Lien, [Date Visite]) VALUES (1, #03/06/2023#)");
            Exec("INSERT INTO E_Mail (Lien, E_Mail) VALUES (2, 'l@x.fr')");
        }

        public void Dispose() { cn.Close(); File.Delete(file); File.Delete(file + ".sql"); }

        int Exec(string sql) { return new OleDbCommand(sql, cn).ExecuteNonQuery(); }
        object Scalar(string sql, params object[] values)
        {
            var cmd = new OleDbCommand(sql, cn);
            foreach (var v in values) cmd.Parameters.AddWithValue("@x", v);
            return cmd.ExecuteScalar();
        }

        [Fact]
        public void DatesCompareAndReadBackAsDate()
        {
            Assert.Equal(new DateTime(1990, 12, 1, 14, 30, 0), Scalar("SELECT [Date Naissance] FROM [Saisie des Clients] WHERE Nom = 'Martin'"));
            Assert.Equal(1, Scalar("SELECT Count(*) FROM [Fiche Technique Optique] WHERE [Date Visite] >= #01/01/2024#"));
            Assert.Equal(new DateTime(2024, 3, 5), Scalar("SELECT Max([Date Visite]) AS D FROM [Fiche Technique Optique]"));
            var cmd = new OleDbCommand("SELECT Count(*) FROM [Fiche Technique Optique] WHERE [Date Visite] < ? AND [Date Visite] < Now() AND [Date Visite] < Date()", cn);
            cmd.Parameters.Add("@d", OleDbType.Date).Value = new DateTime(2024, 1, 1);
            Assert.Equal(1, cmd.ExecuteScalar());
            Assert.Equal(54, Scalar("SELECT DATEDIFF('yyyy', [Date Naissance], #01/01/2024#) FROM [Saisie des Clients] WHERE [N°] = 1"));
            // UPDATE through ExecuteReader, qualified SET target, date parameter.
            var up = new OleDbCommand("UPDATE [Saisie des Clients] SET [Saisie des Clients].[Date Naissance] = @d WHERE [Saisie des Clients].N° = @n", cn);
            up.Parameters.AddWithValue("@d", new DateTime(2001, 2, 3));
            up.Parameters.AddWithValue("@n", 1);
            up.ExecuteReader().Close();
            Assert.Equal(new DateTime(2001, 2, 3), Scalar("SELECT [Date Naissance] FROM [Saisie des Clients] WHERE N° = 1"));
        }

        [Fact]
        public void AccessSyntaxRuns()
        {
            Assert.Equal("Dupont Jean", Scalar("SELECT TOP 1 DISTINCTROW Nom & ' ' + Prénom FROM [Saisie des Clients] WHERE Actif = True ORDER BY Nom"));
            Assert.Equal("Martin", Scalar("SELECT Nom FROM [Saisie des Clients] WHERE IsNull(Prénom) AND Actif = False"));
            Assert.Equal("oui", Scalar("SELECT IIF(CCur(Solde) > 10, 'oui', 'non') FROM [Saisie des Clients] WHERE N° = 1"));
            Assert.Equal(13.5, Convert.ToDouble(Scalar("SELECT Round(Sum(Solde), 2) FROM [Saisie des Clients]")));
            Assert.Equal("l@x.fr", Scalar("SELECT E_Mail.E_Mail FROM (([Saisie des Clients] LEFT JOIN [Fiche Technique Optique] ON [Saisie des Clients].N° = [Fiche Technique Optique].Lien) " +
                "LEFT JOIN E_Mail ON [Saisie des Clients].N° = E_Mail.Lien) WHERE [Saisie des Clients].Nom = ? AND [Saisie des Clients].N° = @n", "Martin", 2));
            var reader = new OleDbCommand("SELECT [N°], Actif, Solde FROM [Saisie des Clients] ORDER BY [N°]", cn).ExecuteReader();
            Assert.True(reader.Read());
            Assert.Equal(1, reader["N°"]);
            Assert.True(reader.GetBoolean(1));
            Assert.Equal(10.5m, reader.GetDecimal(2));
            reader.Close();
            var table = new DataTable();
            new OleDbDataAdapter("SELECT * FROM [Saisie des Clients]", cn).Fill(table);
            Assert.Equal(typeof(DateTime), table.Columns["Date Naissance"].DataType);
            Assert.Equal(2, Exec("DELETE * FROM [Fiche Technique Optique]"));
            Assert.Equal(1, Exec("DELETE E_Mail.E_Mail FROM E_Mail WHERE Lien = 2"));
        }

        // As in Access, another connection may update the table a reader still walks.
        [Fact]
        public void SecondConnectionWritesWhileAReaderIsOpen()
        {
            var reader = new OleDbCommand("SELECT [N°], Nom FROM [Saisie des Clients] ORDER BY [N°]", cn).ExecuteReader();
            using (var other = new OleDbConnection("Data Source=" + file))
            {
                other.Open();
                while (reader.Read())
                    new OleDbCommand("UPDATE [Saisie des Clients] SET Nom = Nom & 'X' WHERE [N°] = " + reader["n°"], other).ExecuteNonQuery();
            }
            reader.Close();
            Assert.Equal("DupontX", Scalar("SELECT Nom FROM [Saisie des Clients] WHERE [N°] = 1"));
            Assert.Equal("MartinX", Scalar("SELECT Nom FROM [Saisie des Clients] WHERE [N°] = 2"));
        }

        [Fact]
        public void TopGoesToTheEndOfItsOwnQuery()
        {
            Assert.Equal("SELECT a FROM t WHERE b IN (SELECT b FROM u ORDER BY b LIMIT 2) LIMIT 1",
                Sql.Translate("SELECT TOP 1 a FROM t WHERE b IN (SELECT TOP 2 b FROM u ORDER BY b)").Replace("  ", " "));
        }
    }
}
