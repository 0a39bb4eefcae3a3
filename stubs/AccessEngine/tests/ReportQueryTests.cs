using System;
using System.Data.OleDb;
using System.IO;
using Xunit;

namespace AccessEngine.Tests
{
    /// <summary>Access forms used by the dashboard's (010) report queries.</summary>
    public class ReportQueryTests : IDisposable
    {
        readonly string file = Path.Combine(Path.GetTempPath(), "aeq_" + Guid.NewGuid().ToString("N") + ".accdb");
        readonly OleDbConnection cn;

        public ReportQueryTests()
        {
            File.WriteAllText(file + ".sql", "CREATE TABLE T (Typ TEXT, Ok BIT, Lat DOUBLE, N INT);" +
                "INSERT INTO T VALUES ('A', -1, 48.4, 1), ('A', 0, NULL, 2), ('B', -1, 47.1, 3), ('B', 0, 46.0, 4), ('B', 0, NULL, 5);");
            Database.Create(file, file + ".sql");
            cn = new OleDbConnection("Data Source=" + file);
            cn.Open();
        }

        public void Dispose() { cn.Close(); File.Delete(file); File.Delete(file + ".sql"); }

        object Scalar(string sql) { return new OleDbCommand(sql, cn).ExecuteScalar(); }

        [Fact]
        public void SubqueryWithSemicolonAndReusedAliases()
        {
            // Valide and Qte are aliases of the same SELECT; Access divides as decimals.
            Assert.Equal(40.0, Convert.ToDouble(Scalar("SELECT Round([Valide]/Qte*100, 2) AS P, count(Typ) AS Qte, (SELECT count(Typ) FROM T WHERE Ok = -1; ) AS Valide FROM T;")));
        }

        [Fact]
        public void NotEqualNullKeepsRowsWithAValue()
        {
            Assert.Equal(3, Convert.ToInt32(Scalar("SELECT count(*) FROM T WHERE IIF(Not ISNULL(Lat), Lat, null) <> null;")));
        }

        [Fact]
        public void ParenthesisedUnionMembersWithHaving()
        {
            var cmd = new OleDbCommand("(SELECT Typ, count(Typ) AS Qte FROM T Group by Typ HAVING Typ = 'A';) Union ( SELECT Typ, count(Typ) AS Qte FROM T Group by Typ HAVING Typ = 'B'; )", cn);
            using (var r = cmd.ExecuteReader())
            {
                int rows = 0, total = 0;
                while (r.Read()) { rows++; total += Convert.ToInt32(r["Qte"]); }
                Assert.Equal(2, rows);
                Assert.Equal(5, total);
            }
        }
    }
}
