using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Xunit;

namespace Geocoder.Tests
{
    public class DbTests : IDisposable
    {
        readonly string file = Path.Combine(Path.GetTempPath(), "geocoder_" + Guid.NewGuid().ToString("N") + ".mdb");
        readonly Db db;

        public DbTests()
        {
            // The shop database made from databases/Donnee.sql, opened as MainWindow opens WorkingDb.
            string root = AppDomain.CurrentDomain.BaseDirectory;
            while (!Directory.Exists(Path.Combine(root, "databases"))) root = Path.GetDirectoryName(root);
            AccessEngine.Database.Create(file, Path.Combine(root, "databases", "Donnee.sql"));
            AccessEngine.Database.Run(file,
                "INSERT INTO Paramètres ([Adresse ligne 1], [Adresse ligne 2], [Code Postal]) VALUES ('3 Rue A', NULL, '75001'); " +
                "INSERT INTO [Saisie des Clients] ([N°], Adresse1, Adresse2, CodePostal) VALUES " +
                "(1, '3 Rue A', NULL, '75001'), (2, NULL, 'Bat B', '69001'), (3, '5 Rue C', NULL, NULL), (4, NULL, NULL, '13001'), (5, '', '', '13001'); " +
                "INSERT INTO E_Mail (Lien, E_Mail, latitude, longitude) VALUES (1, 'a@exemple.fr', 0, 0);");
            db = new Db("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + file + ";Persist Security Info=False;");
        }

        public void Dispose()
        {
            Db.Close();
            File.Delete(file);
        }

        object[] Row(string sql)
        {
            using (var cn = new AccessEngine.AccessConnection("Data Source=" + file))
            {
                cn.Open();
                var cmd = cn.CreateCommand();
                cmd.CommandText = sql;
                using (var reader = cmd.ExecuteReader())
                {
                    Assert.True(reader.Read());
                    var values = new object[reader.FieldCount];
                    reader.GetValues(values);
                    Assert.False(reader.Read());
                    return values;
                }
            }
        }

        [Fact]
        public void ClientAddressesLeaveOutRowsWithoutPostcodeOrAddress()
        {
            List<Client> clients = db.GetAdresseAllClient(new List<Client>());

            Assert.Equal(new[] { "1:3 Rue A , 75001", "2: Bat B, 69001" }, clients.Select(c => c.Id + ":" + c.Adresse).OrderBy(s => s));
        }

        [Fact]
        public void ShopAddressTreatsMissingLinesAsEmpty()
        {
            Assert.Equal("3 Rue A , 75001", db.GetMagAdresse());
        }

        [Fact]
        public void ClientPositionUpdatesItsRow()
        {
            db.InsertUnGeocode(new Client { Id = 1, Point = new Point(48.85, 2.35) });

            Assert.Equal(new object[] { 1, "a@exemple.fr", 48.85, 2.35 }, Row("SELECT Lien, E_Mail, latitude, longitude FROM E_Mail WHERE Lien = 1"));
        }

        [Fact]
        public void ClientPositionInsertsARowWhenNoneExists()
        {
            db.InsertUnGeocode(new Client { Id = 2, Point = new Point(45.76, 4.83) });

            Assert.Equal(new object[] { 2, DBNull.Value, true, false, true, false, 45.76, 4.83 },
                Row("SELECT Lien, E_Mail, Accord_Mail, Accord_SMS, Accord_Courrier, Npai, latitude, longitude FROM E_Mail WHERE Lien = 2"));
        }

        [Fact]
        public void ShopPositionIsStored()
        {
            db.InsertMagGeocode(new Point(48.85, 2.35));

            Assert.Equal(new object[] { 48.85, 2.35 }, Row("SELECT latitude, longitude FROM Paramètres"));
        }
    }
}
