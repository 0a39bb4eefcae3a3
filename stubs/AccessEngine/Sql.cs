// Stands in for the Microsoft Access database engine (ACE OLE DB 12.0): rewrites the programs' Access SQL
// to SQLite's form. Each Access feature is one small rewrite over the token list (see Translate).
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Text;

namespace AccessEngine
{
    public static class Sql
    {
        /// <summary>How dates are stored: ISO text, so that they compare correctly as text.</summary>
        public const string DateFormat = "yyyy-MM-dd HH:mm:ss";

        public static string Translate(string accessSql) { int n; return Translate(accessSql, out n); }

        /// <summary>Access SQL to SQLite. placeholders = number of ? / @name parameters, renamed @p0, @p1... by position.</summary>
        public static string Translate(string accessSql, out int placeholders)
        {
            var t = Tokenize(accessSql ?? "");
            placeholders = Parameters(t);   // first: the rewrites below may copy a parameter
            DateFunctions(t);
            Booleans(t);
            Concatenation(t);
            DeleteColumns(t);
            UpdateTargets(t);
            Distinctrow(t);
            Top(t);
            IsNullCalls(t);
            Conversions(t);
            DateParts(t);
            SubquerySemicolons(t);
            NullComparisons(t);
            SelectAliases(t);
            UnionMembers(t);
            Division(t);
            return Join(t);
        }

        // ---------- tokens ----------

        public enum Kind { Space, Word, Name, Number, Text, Date, Param, Symbol }

        public class Token
        {
            public Kind Kind; public string Text;
            public Token(Kind kind, string text) { Kind = kind; Text = text; }
            public bool Is(string word) { return (Kind == Kind.Word || Kind == Kind.Symbol) && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase); }
            public override string ToString() { return Text; }
        }

        public static List<Token> Tokenize(string sql)
        {
            var list = new List<Token>();
            int i = 0;
            while (i < sql.Length)
            {
                char c = sql[i];
                int start = i;
                if (char.IsWhiteSpace(c))
                {
                    while (i < sql.Length && char.IsWhiteSpace(sql[i])) i++;
                    list.Add(new Token(Kind.Space, " "));
                }
                else if (c == '\'' || c == '"')
                {
                    var sb = new StringBuilder();
                    i++;
                    while (i < sql.Length)
                    {
                        if (sql[i] == c) { if (i + 1 < sql.Length && sql[i + 1] == c) { sb.Append(c); i += 2; continue; } i++; break; }
                        sb.Append(sql[i++]);
                    }
                    list.Add(new Token(Kind.Text, sb.ToString()));
                }
                else if (c == '[')
                {
                    int end = sql.IndexOf(']', i);
                    if (end < 0) end = sql.Length - 1;
                    list.Add(new Token(Kind.Name, sql.Substring(i + 1, end - i - 1)));
                    i = end + 1;
                }
                else if (c == '#')
                {
                    int end = sql.IndexOf('#', i + 1);
                    if (end < 0) end = sql.Length - 1;
                    list.Add(new Token(Kind.Date, sql.Substring(i + 1, end - i - 1).Trim()));
                    i = end + 1;
                }
                else if (c == '?')
                {
                    list.Add(new Token(Kind.Param, "?")); i++;
                }
                else if (c == '@' && i + 1 < sql.Length && IsWordChar(sql[i + 1]))
                {
                    i++;
                    while (i < sql.Length && IsWordChar(sql[i])) i++;
                    list.Add(new Token(Kind.Param, sql.Substring(start, i - start)));
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < sql.Length && char.IsDigit(sql[i + 1])))
                {
                    while (i < sql.Length && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                    list.Add(new Token(Kind.Number, sql.Substring(start, i - start)));
                }
                else if (IsWordChar(c))
                {
                    while (i < sql.Length && IsWordChar(sql[i])) i++;
                    list.Add(new Token(Kind.Word, sql.Substring(start, i - start)));
                }
                else
                {
                    string two = i + 1 < sql.Length ? sql.Substring(i, 2) : "";
                    if (two == "<>" || two == "<=" || two == ">=") { list.Add(new Token(Kind.Symbol, two)); i += 2; }
                    else { list.Add(new Token(Kind.Symbol, c.ToString())); i++; }
                }
            }
            return list;
        }

        static bool IsWordChar(char c) { return char.IsLetterOrDigit(c) || c == '_' || c == '°' || c == '$'; }

        public static string Join(List<Token> tokens)
        {
            var sb = new StringBuilder();
            Token prev = null;
            foreach (var t in tokens)
            {
                switch (t.Kind)
                {
                    case Kind.Text: sb.Append('\'').Append(t.Text.Replace("'", "''")).Append('\''); break;
                    case Kind.Name: sb.Append('"').Append(t.Text.Replace("\"", "\"\"")).Append('"'); break;
                    case Kind.Word:
                        if (prev != null && (prev.Kind == Kind.Word || prev.Kind == Kind.Number)) sb.Append(' ');
                        // N°, and a column after "table." (it may be an SQLite keyword), are quoted.
                        if (t.Text.IndexOf('°') >= 0 || t.Text.IndexOf('$') >= 0 || (prev != null && prev.Kind == Kind.Symbol && prev.Text == "."))
                            sb.Append('"').Append(t.Text).Append('"');
                        else sb.Append(t.Text);
                        break;
                    case Kind.Date: sb.Append('\'').Append(ParseAccessDate(t.Text).ToString(DateFormat, CultureInfo.InvariantCulture)).Append('\''); break;
                    default: sb.Append(t.Text); break;
                }
                prev = t;
            }
            return sb.ToString();
        }

        // ---------- features ----------

        /// <summary>? and @name are bound by position, as OLE DB does: renamed @p0, @p1...</summary>
        static int Parameters(List<Token> t)
        {
            int n = 0;
            foreach (var tok in t)
                if (tok.Kind == Kind.Param) tok.Text = "@p" + n++;
            return n;
        }

        /// <summary>Now(), Date(), Time(): the current local time in the stored form.</summary>
        static void DateFunctions(List<Token> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                string format = t[i].Is("Now") ? "%Y-%m-%d %H:%M:%S" : t[i].Is("Date") ? "%Y-%m-%d 00:00:00" : t[i].Is("Time") ? "1899-12-30 %H:%M:%S" : null;
                int open = Next(t, i);
                if (format == null || IsMember(t, i) || open < 0 || !t[open].Is("(")) continue;
                int close = Next(t, open);
                if (close < 0 || !t[close].Is(")")) continue;
                Replace(t, i, close, Raw("strftime('" + format + "','now','localtime')"));
            }
        }

        /// <summary>True / False are Access's -1 / 0.</summary>
        static void Booleans(List<Token> t)
        {
            for (int i = 0; i < t.Count; i++)
                if ((t[i].Is("True") || t[i].Is("False")) && !IsMember(t, i))
                    t[i] = Raw(t[i].Is("True") ? "-1" : "0");
        }

        /// <summary>a &amp; b, and + next to a text literal, join text: ||.</summary>
        static void Concatenation(List<Token> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].Kind != Kind.Symbol) continue;
                if (t[i].Text == "&") i = Ampersand(t, i);
                else if (t[i].Text == "+")
                {
                    int p = Prev(t, i), n = Next(t, i);
                    if ((p >= 0 && t[p].Kind == Kind.Text) || (n >= 0 && t[n].Kind == Kind.Text)) t[i] = Raw("||");
                }
            }
        }

        /// <summary>a &amp; b: Access takes a Null side as empty text, so a side that is not a literal becomes ifnull(side, '').</summary>
        static int Ampersand(List<Token> t, int i)
        {
            t[i] = Raw("||");
            int rs = Next(t, i), le = Prev(t, i);
            if (rs < 0 || le < 0) return i;
            int re = OperandEnd(t, rs), ls = OperandStart(t, le);
            if (rs != re || (t[rs].Kind != Kind.Text && t[rs].Kind != Kind.Number)) IfNull(t, rs, re);
            if ((ls != le || (t[le].Kind != Kind.Text && t[le].Kind != Kind.Number)) && t[ls].Text != "ifnull") { IfNull(t, ls, le); i += 5; }
            return i;
        }

        static readonly string[] NotCalls = { "AND", "OR", "NOT", "IN", "SELECT", "WHERE", "ON", "BY", "WHEN", "THEN", "ELSE", "SET", "VALUES", "LIKE", "BETWEEN", "IS", "FROM", "AS" };

        /// <summary>First token of the operand ending at token e: a (qualified) name, a literal, (...) or a call.</summary>
        static int OperandStart(List<Token> t, int e)
        {
            int s = e, p;
            if (t[e].Is(")"))
            {
                for (int depth = 0; s >= 0; s--)
                    if (t[s].Is(")")) depth++;
                    else if (t[s].Is("(") && --depth == 0) break;
                if (s < 0) return e;
                p = Prev(t, s);
                if (p >= 0 && t[p].Kind == Kind.Word && Array.IndexOf(NotCalls, t[p].Text.ToUpperInvariant()) < 0) s = p;
            }
            while ((p = Prev(t, s)) >= 0 && t[p].Is(".") && Prev(t, p) >= 0) s = Prev(t, p);
            return s;
        }

        /// <summary>Last token of the operand starting at token s.</summary>
        static int OperandEnd(List<Token> t, int s)
        {
            int e = s, o;
            while ((o = Next(t, e)) >= 0 && t[o].Is(".") && Next(t, o) >= 0) e = Next(t, o);
            if (t[e].Is("(")) o = e;
            else if (t[e].Kind != Kind.Word || (o = Next(t, e)) < 0 || !t[o].Is("(")) return e;
            for (int depth = 0; o < t.Count; o++)
                if (t[o].Is("(")) depth++;
                else if (t[o].Is(")") && --depth == 0) return o;
            return e;
        }

        static void IfNull(List<Token> t, int from, int to)
        {
            t.InsertRange(to + 1, new[] { new Token(Kind.Symbol, ","), new Token(Kind.Text, ""), new Token(Kind.Symbol, ")") });
            t.InsertRange(from, new[] { new Token(Kind.Word, "ifnull"), new Token(Kind.Symbol, "(") });
        }

        /// <summary>DELETE * FROM t, DELETE t.* FROM t, DELETE t.col FROM t: DELETE FROM t.</summary>
        static void DeleteColumns(List<Token> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("DELETE")) continue;
                int from = i + 1;
                while (from < t.Count && !t[from].Is("FROM")) from++;
                if (from >= t.Count) continue;
                t.RemoveRange(i + 1, from - i - 1);
                t.Insert(i + 1, new Token(Kind.Space, " "));
            }
        }

        /// <summary>UPDATE t SET t.col = ...: SQLite takes the SET targets without their table.</summary>
        static void UpdateTargets(List<Token> t)
        {
            int first = Next(t, -1);
            if (first < 0 || !t[first].Is("UPDATE")) return;
            int depth = 0;
            bool target = false;
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].Is("(")) depth++;
                else if (t[i].Is(")")) depth--;
                else if (depth != 0) continue;
                else if (t[i].Is("SET") || t[i].Is(",")) target = true;
                else if (t[i].Is("WHERE")) break;
                else if (target && t[i].Kind != Kind.Space)
                {
                    int dot = Next(t, i);
                    if (dot >= 0 && t[dot].Is(".")) t.RemoveRange(i, dot - i + 1);
                    target = false;
                }
            }
        }

        /// <summary>DISTINCTROW (unique source rows) is dropped.</summary>
        static void Distinctrow(List<Token> t)
        {
            for (int i = t.Count - 1; i >= 0; i--)
                if (t[i].Is("DISTINCTROW")) t.RemoveAt(i);
        }

        /// <summary>SELECT TOP n ...: SELECT ... LIMIT n, at the end of the same (sub)query.</summary>
        static void Top(List<Token> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                int n = Next(t, i);
                if (!t[i].Is("TOP") || n < 0 || t[n].Kind != Kind.Number) continue;
                string count = t[n].Text;
                int end = n + 1, depth = 0;
                if (end < t.Count && Next(t, n) >= 0 && t[Next(t, n)].Is("PERCENT")) end = Next(t, n) + 1;
                t.RemoveRange(i, end - i);
                for (end = i; end < t.Count; end++)
                {
                    if (t[end].Is("(")) depth++;
                    else if (t[end].Is(")")) { if (depth-- == 0) break; }
                    else if (t[end].Is(";") && depth == 0) break;
                }
                t.Insert(end, Raw(" LIMIT " + count));
            }
        }

        /// <summary>Access's one-argument IsNull(x): -1 when x is Null, else 0.</summary>
        static void IsNullCalls(List<Token> t)
        {
            ForEachCall(t, "IsNull", args => args.Count != 1 ? null
                : Build("(-((", args[0], ") IS NULL))"));
        }

        /// <summary>CCur, CDbl, CSng, CInt, CLng, CStr.</summary>
        static void Conversions(List<Token> t)
        {
            foreach (var name in new[] { "CCur", "CDbl", "CSng" })
                ForEachCall(t, name, args => args.Count != 1 ? null : Build("CAST((", args[0], ") AS REAL)"));
            foreach (var name in new[] { "CInt", "CLng" })
                ForEachCall(t, name, args => args.Count != 1 ? null : Build("CAST(round(", args[0], ") AS INTEGER)"));
            ForEachCall(t, "CStr", args => args.Count != 1 ? null : Build("CAST((", args[0], ") AS TEXT)"));
        }

        /// <summary>DateDiff('yyyy'|'m'|'d', a, b), Year(x), Month(x), Day(x).</summary>
        static void DateParts(List<Token> t)
        {
            ForEachCall(t, "Year", args => args.Count != 1 ? null : Build("CAST(strftime('%Y',", args[0], ") AS INTEGER)"));
            ForEachCall(t, "Month", args => args.Count != 1 ? null : Build("CAST(strftime('%m',", args[0], ") AS INTEGER)"));
            ForEachCall(t, "Day", args => args.Count != 1 ? null : Build("CAST(strftime('%d',", args[0], ") AS INTEGER)"));
            ForEachCall(t, "DateDiff", args =>
            {
                if (args.Count < 3) return null;
                var unit = args[0].Find(x => x.Kind == Kind.Text);
                List<Token> a = args[1], b = args[2];
                switch (unit == null ? "" : unit.Text.ToLowerInvariant())
                {
                    case "yyyy": return Build("(CAST(strftime('%Y',", b, ") AS INTEGER) - CAST(strftime('%Y',", a, ") AS INTEGER))");
                    case "m": return Build("((CAST(strftime('%Y',", b, ") AS INTEGER) * 12 + CAST(strftime('%m',", b,
                        ") AS INTEGER)) - (CAST(strftime('%Y',", a, ") AS INTEGER) * 12 + CAST(strftime('%m',", a, ") AS INTEGER)))");
                    case "d": case "y": return Build("CAST(julianday(date(", b, ")) - julianday(date(", a, ")) AS INTEGER)");
                    default: return null;
                }
            });
        }

        /// <summary>A subquery written with its own ";" before its closing parenthesis: the ";" is dropped.</summary>
        static void SubquerySemicolons(List<Token> t)
        {
            for (int i = t.Count - 1; i >= 0; i--)
            {
                int n = Next(t, i);
                if (t[i].Is(";") && n >= 0 && t[n].Is(")")) t.RemoveAt(i);
            }
        }

        /// <summary>x &lt;&gt; Null: x IS NOT NULL.</summary>
        static void NullComparisons(List<Token> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                int n = Next(t, i);
                if (t[i].Is("<>") && n >= 0 && t[n].Is("Null")) Replace(t, i, n, Raw("IS NOT NULL"));
            }
        }

        /// <summary>A result column using the alias of another column of the same SELECT (Access allows it): the alias
        /// is replaced by that column's expression. Subqueries are handled as SELECTs of their own.</summary>
        static void SelectAliases(List<Token> t)
        {
            for (int s = t.Count - 1; s >= 0; s--)
            {
                if (!t[s].Is("SELECT")) continue;
                var columns = new List<List<Token>> { new List<Token>() };
                int depth = 0, end = s + 1;
                for (; end < t.Count; end++)
                {
                    if (t[end].Is("(")) depth++;
                    else if (t[end].Is(")") && --depth < 0) break;
                    if (depth == 0 && (t[end].Is("FROM") || t[end].Is(";") || t[end].Is("UNION") || t[end].Is("WHERE"))) break;
                    if (depth == 0 && t[end].Is(",")) { columns.Add(new List<Token>()); continue; }
                    columns[columns.Count - 1].Add(t[end]);
                }
                var aliases = new Dictionary<string, List<Token>>(StringComparer.OrdinalIgnoreCase);
                var owner = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                for (int c = 0; c < columns.Count; c++)
                {
                    var col = columns[c];
                    int name = Prev(col, col.Count), kw = name > 0 ? Prev(col, name) : -1;
                    if (kw < 0 || !col[kw].Is("AS") || (col[name].Kind != Kind.Word && col[name].Kind != Kind.Name)) continue;
                    aliases[col[name].Text] = col.GetRange(0, kw);
                    owner[col[name].Text] = c;
                }
                if (aliases.Count < 2) continue;
                var result = new List<Token>();
                for (int c = 0; c < columns.Count; c++)
                {
                    if (c > 0) result.Add(Raw(","));
                    var col = columns[c];
                    for (int i = 0, sub = 0; i < col.Count; i++)
                    {
                        if (col[i].Is("(") && (sub > 0 || (Next(col, i) >= 0 && col[Next(col, i)].Is("SELECT")))) sub++;
                        else if (col[i].Is(")") && sub > 0) sub--;
                        int n = Next(col, i);
                        if (sub == 0 && (col[i].Kind == Kind.Word || col[i].Kind == Kind.Name) && aliases.ContainsKey(col[i].Text)
                            && owner[col[i].Text] != c && !IsMember(col, i) && !(n >= 0 && (col[n].Is(".") || col[n].Is("(")))
                            && !(Prev(col, i) >= 0 && col[Prev(col, i)].Is("AS")))
                            result.AddRange(Build("(", aliases[col[i].Text], ")"));
                        else result.Add(col[i]);
                    }
                }
                t.RemoveRange(s + 1, end - s - 1);
                t.InsertRange(s + 1, result);
            }
        }

        /// <summary>(SELECT ...) UNION (SELECT ...): each parenthesised member becomes SELECT * FROM (SELECT ...).</summary>
        static void UnionMembers(List<Token> t)
        {
            bool union = false;
            for (int i = 0, depth = 0; i < t.Count; i++)
            {
                if (t[i].Is("(")) depth++;
                else if (t[i].Is(")")) depth--;
                else if (depth == 0 && t[i].Is("UNION")) union = true;
            }
            if (!union) return;
            for (int i = t.Count - 1, depth = 0; i >= 0; i--)
            {
                if (t[i].Is(")")) depth++;
                else if (t[i].Is("(") && --depth == 0)
                {
                    int n = Next(t, i), p = Prev(t, i);
                    if (n >= 0 && t[n].Is("SELECT") && (p < 0 || t[p].Is("UNION") || t[p].Is("ALL")))
                        t.Insert(i, Raw("SELECT * FROM "));
                }
            }
        }

        /// <summary>a / b divides as decimals, as in Access (SQLite divides two integers as integers).</summary>
        static void Division(List<Token> t)
        {
            for (int i = 0; i < t.Count; i++)
                if (t[i].Kind == Kind.Symbol && t[i].Text == "/") t[i] = Raw("*1.0/");
        }

        // ---------- token helpers ----------

        static Token Raw(string sql) { return new Token(Kind.Symbol, sql); }

        static int Next(List<Token> t, int i) { for (i++; i < t.Count; i++) if (t[i].Kind != Kind.Space) return i; return -1; }
        static int Prev(List<Token> t, int i) { for (i--; i >= 0; i--) if (t[i].Kind != Kind.Space) return i; return -1; }

        /// <summary>True for "x.Name" (a column), where a function or keyword name is only a name.</summary>
        static bool IsMember(List<Token> t, int i) { int p = Prev(t, i); return p >= 0 && t[p].Is("."); }

        static void Replace(List<Token> t, int from, int to, params Token[] with)
        {
            t.RemoveRange(from, to - from + 1);
            t.InsertRange(from, with);
        }

        /// <summary>Raw SQL strings and token lists, in order, as one token list.</summary>
        static List<Token> Build(params object[] parts)
        {
            var list = new List<Token>();
            foreach (var p in parts)
            {
                if (p is string) list.Add(Raw((string)p));
                else foreach (var tok in (List<Token>)p) list.Add(new Token(tok.Kind, tok.Text));
            }
            return list;
        }

        /// <summary>Each call name(args...) is replaced by rewrite(args) unless it returns null. Inner calls are visited after.</summary>
        static void ForEachCall(List<Token> t, string name, Func<List<List<Token>>, List<Token>> rewrite)
        {
            for (int i = 0; i < t.Count; i++)
            {
                int open = Next(t, i);
                if (!t[i].Is(name) || t[i].Kind != Kind.Word || IsMember(t, i) || open < 0 || !t[open].Is("(")) continue;
                var args = new List<List<Token>> { new List<Token>() };
                int depth = 0, close = open + 1;
                for (; close < t.Count; close++)
                {
                    if (t[close].Is("(")) depth++;
                    else if (t[close].Is(")")) { if (depth-- == 0) break; }
                    else if (t[close].Is(",") && depth == 0) { args.Add(new List<Token>()); continue; }
                    args[args.Count - 1].Add(t[close]);
                }
                if (close >= t.Count) continue;
                if (args.Count == 1 && args[0].TrueForAll(x => x.Kind == Kind.Space)) args.Clear();
                var with = rewrite(args);
                if (with != null) Replace(t, i, close, with.ToArray());
            }
        }

        // ---------- values ----------

        /// <summary>#MM/dd/yyyy#, #MM/dd/yyyy hh:mm:ss# (US order, as Access reads them) or an ISO date.</summary>
        public static DateTime ParseAccessDate(string text)
        {
            DateTime d;
            string[] formats = { "M/d/yyyy", "M/d/yyyy H:m:s", "M/d/yyyy h:m:s tt", "M/d/yyyy H:m", "M/d/yy", "yyyy-M-d", "yyyy-M-d H:m:s", "yyyy/M/d", "H:m:s" };
            if (DateTime.TryParseExact(text, formats, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces, out d)) return d;
            return DateTime.Parse(text, CultureInfo.InvariantCulture);
        }

        /// <summary>A parameter value in its stored form: dates as ISO text, Yes/No as -1/0, Currency as a number.</summary>
        public static object ToStored(object value, DbType type)
        {
            if (value == null || value is DBNull) return DBNull.Value;
            if ((type == DbType.DateTime || type == DbType.Date) && value is string && ((string)value).Length > 0)
                value = Convert.ToDateTime(value, CultureInfo.CurrentCulture);
            if (value is DateTime) return ((DateTime)value).ToString(DateFormat, CultureInfo.InvariantCulture);
            if (value is bool) return (bool)value ? -1 : 0;
            if (value is decimal) return (double)(decimal)value;
            if (value is char) return value.ToString();
            if (type == DbType.Boolean && value is string) return bool.Parse((string)value) ? -1 : 0;
            return value;
        }

        /// <summary>True when a text value is a stored date ('yyyy-MM-dd HH:mm:ss').</summary>
        public static bool TryParseStored(string s, out DateTime d)
        {
            d = default(DateTime);
            return s.Length == 19 && s[4] == '-' && s[7] == '-' && s[10] == ' ' && s[13] == ':'
                && DateTime.TryParseExact(s, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);
        }
    }
}
