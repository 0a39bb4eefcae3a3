// Stands in for the Microsoft Access database engine (ACE OLE DB 12.0): an Access file
// (.mdb/.accdb or any name given as "Data Source") is a SQLite file here, opened through Mono.Data.Sqlite.
using System;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace AccessEngine
{
    public static class Database
    {
        /// <summary>Makes (or remakes) the database file from SQLite scripts such as databases/Donnee.sql.</summary>
        public static void Create(string file, params string[] sqlScriptPaths)
        {
            file = ResolvePath(file);
            if (File.Exists(file)) File.Delete(file);
            var dir = Path.GetDirectoryName(Path.GetFullPath(file));
            if (!Directory.Exists(dir)) Directory.CreateDirectory(dir);
            using (var cn = new SqliteConnection("Data Source=" + file + ";Version=3"))
            {
                cn.Open();
                foreach (var script in sqlScriptPaths)
                    Execute(cn, File.ReadAllText(ResolvePath(script)));
            }
        }

        /// <summary>Runs SQLite statements (not translated) on an existing database file.</summary>
        public static void Run(string file, string sql)
        {
            using (var cn = Open(file))
                Execute(cn, sql);
        }

        /// <summary>First value of a plain SQLite query (not translated), as stored; for tests reading rows back.</summary>
        public static object Scalar(string file, string sql)
        {
            using (var cn = Open(file))
            using (var cmd = cn.CreateCommand())
            {
                cmd.CommandText = sql;
                return cmd.ExecuteScalar();
            }
        }

        static void Execute(SqliteConnection cn, string sql)
        {
            using (var cmd = cn.CreateCommand())
            {
                cmd.CommandText = sql;
                cmd.ExecuteNonQuery();
            }
        }

        internal static SqliteConnection Open(string file)
        {
            var cn = new SqliteConnection("Data Source=" + ResolvePath(file) + ";Version=3;FailIfMissing=True");
            cn.Open();
            return cn;
        }

        /// <summary>The "Data Source" of an OLE DB connection string.</summary>
        internal static string DataSourceOf(string connectionString)
        {
            foreach (var part in (connectionString ?? "").Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq < 0) continue;
                if (part.Substring(0, eq).Trim().Equals("data source", StringComparison.OrdinalIgnoreCase))
                    return part.Substring(eq + 1).Trim().Trim('"', '\'');
            }
            return "";
        }

        /// <summary>Windows path to this machine's form: '\' separators and a case-insensitive match per folder.</summary>
        public static string ResolvePath(string path)
        {
            if (string.IsNullOrEmpty(path) || Path.DirectorySeparatorChar == '\\') return path;
            path = path.Replace('\\', '/');
            if (File.Exists(path) || Directory.Exists(path)) return path;
            var parts = path.Split('/');
            string cur = path.StartsWith("/") ? "/" : ".";
            string result = path.StartsWith("/") ? "" : null;
            for (int i = 0; i < parts.Length; i++)
            {
                var p = parts[i];
                if (p.Length == 0) continue;
                string next = Path.Combine(cur, p);
                if (!File.Exists(next) && !Directory.Exists(next) && Directory.Exists(cur))
                {
                    var found = Directory.EnumerateFileSystemEntries(cur)
                        .FirstOrDefault(e => string.Equals(Path.GetFileName(e), p, StringComparison.OrdinalIgnoreCase));
                    if (found != null) { p = Path.GetFileName(found); next = Path.Combine(cur, p); }
                }
                cur = next;
                result = result == null ? p : result + "/" + p;
            }
            return result ?? path;
        }
    }
}
