// Stand-in for Microsoft SQL Server: rewrites one T-SQL statement (no control flow) into SQLite SQL,
// covering only the forms the project's SQL uses.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServer
{
    /// <summary>A scalar function of the schema: its parameter names and its RETURN expression.</summary>
    public sealed class TSqlFunction
    {
        public string[] Parameters;
        public List<Token> Body;
    }

    public static class TSqlTranslator
    {
        static readonly HashSet<string> DateParts = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "DATEADD", "DATEDIFF", "DATEPART" };

        /// <summary>
        /// Only literals of this day-month-year shape are turned into dates; other strings that SQL
        /// Server also reads as dates, such as '20240105', pass through as plain text.
        /// </summary>
        static readonly Regex DateLiteral = new Regex(@"^'(?:[A-Za-z]{3,9},? )?(\d{1,2}) ([A-Za-z]{3,9}) (\d{4})( \d{1,2}:\d{2}(:\d{2})?)?'$");

        public static List<Token> Significant(IEnumerable<Token> tokens) => tokens.Where(t => t.Kind != TokenKind.Space).ToList();

        /// <summary>Translates one statement. Variables (@x) stay as SQLite parameters.</summary>
        public static string Translate(List<Token> statement, IDictionary<string, TSqlFunction> functions)
        {
            var t = Significant(statement);
            t = InlineFunctions(t, functions);
            bool createTable = t.Count > 1 && t[0].Is("CREATE") && t[1].Is("TABLE");
            var sb = new StringBuilder();
            var limits = new Stack<KeyValuePair<int, string>>(); // paren depth of a SELECT TOP -> its LIMIT
            var collate = new Stack<int>(); // paren depth inside a call whose text result compares case-insensitively
            var decimals = new List<string>(); // a new table's decimal columns, rounded to their scale as stored
            int depth = 0;
            for (int i = 0; i < t.Count; i++)
            {
                Token k = t[i];
                Token next = i + 1 < t.Count ? t[i + 1] : null;
                Token prev = i > 0 ? t[i - 1] : null;
                // dbo. and [dbo]. prefixes, with a database name before them ([TallyPro].[dbo].)
                if ((k.Kind == TokenKind.Word || k.Kind == TokenKind.Quoted) && next != null && next.Kind == TokenKind.Dot && i + 3 < t.Count && t[i + 2].Name.Equals("dbo", StringComparison.OrdinalIgnoreCase) && t[i + 3].Kind == TokenKind.Dot)
                {
                    i += 3;
                    continue;
                }
                if ((k.Kind == TokenKind.Word || k.Kind == TokenKind.Quoted) && k.Name.Equals("dbo", StringComparison.OrdinalIgnoreCase) && next != null && next.Kind == TokenKind.Dot)
                {
                    i++;
                    continue;
                }
                if (k.Kind == TokenKind.Close)
                {
                    while (limits.Count > 0 && limits.Peek().Key == depth) sb.Append(" LIMIT ").Append(limits.Pop().Value);
                    depth--;
                    sb.Append(')');
                    // SQL Server's default collation compares text case-insensitively; SQLite gives that (NOCASE) to the
                    // text columns, and here to the text functions' results, which would otherwise compare as BINARY.
                    if (collate.Count > 0 && collate.Peek() == depth + 1) { collate.Pop(); sb.Append(" COLLATE NOCASE"); }
                    continue;
                }
                if (k.Kind == TokenKind.Open) { depth++; sb.Append('('); continue; }
                if ((k.Is("UNION") || k.Is("EXCEPT") || k.Is("INTERSECT")) && limits.Count > 0 && limits.Peek().Key == depth)
                    sb.Append(" LIMIT ").Append(limits.Pop().Value);
                if (k.Kind == TokenKind.Semi) { while (limits.Count > 0) sb.Append(" LIMIT ").Append(limits.Pop().Value); sb.Append(';'); continue; }

                // TOP n becomes a trailing LIMIT; with PERCENT no limit is pushed, so every row is
                // returned, unlike SQL Server, which returns that share of the rows.
                if (k.Is("TOP") && prev != null && (prev.Is("SELECT") || prev.Is("DISTINCT")))
                {
                    int j = i + 1;
                    bool paren = j < t.Count && t[j].Kind == TokenKind.Open;
                    if (paren) j++;
                    string n = t[j].Kind == TokenKind.Var ? t[j].Text : t[j].Text;
                    j++;
                    if (paren) j++;
                    if (j < t.Count && t[j].Is("PERCENT")) j++;
                    else limits.Push(new KeyValuePair<int, string>(depth, n));
                    i = j - 1;
                    sb.Append(' ');
                    continue;
                }
                switch (k.Kind)
                {
                    case TokenKind.Quoted:
                        Sep(sb).Append('"').Append(k.Name.Replace("\"", "\"\"")).Append('"');
                        continue;
                    // 'True' and 'False' become 1 and 0 wherever they stand, even when inserted
                    // into or compared with a text column, where SQL Server keeps them as the
                    // text.
                    case TokenKind.String:
                        // 'True' and 'False' go into bit columns (and compare with them) as 1 and 0, as SQL Server converts them.
                        if (k.Text.Equals("'True'", StringComparison.OrdinalIgnoreCase) || k.Text.Equals("'False'", StringComparison.OrdinalIgnoreCase)) Sep(sb).Append(k.Text.Length == 6 ? "1" : "0");
                        else Sep(sb).Append(NormaliseDateLiteral(k.Text));
                        continue;
                    case TokenKind.Op:
                        // A + between two text operands that are columns or variables is not
                        // detected and stays an addition in SQLite, which turns text into numbers,
                        // while SQL Server concatenates them.
                        if (k.Text == "+" && ((prev != null && IsText(t, i - 1)) || (next != null && next.Kind == TokenKind.String)))
                            sb.Append(" || ");
                        else if (k.Text == "!<") sb.Append(" >= ");
                        else if (k.Text == "!>") sb.Append(" <= ");
                        else sb.Append(' ').Append(k.Text).Append(' ');
                        continue;
                    case TokenKind.Comma: sb.Append(", "); continue;
                    case TokenKind.Dot: sb.Append('.'); continue;
                    case TokenKind.Var: Sep(sb).Append(k.Text.Replace("@@", "@")); continue;
                    case TokenKind.Number: Sep(sb).Append(k.Text); continue;
                }
                // words
                string w = k.Text.ToUpperInvariant();
                bool call = next != null && next.Kind == TokenKind.Open && (prev == null || prev.Kind != TokenKind.Dot);
                // DELETE FROM does not reset an AUTOINCREMENT counter in SQLite, whereas SQL
                // Server's TRUNCATE TABLE restarts the identity at its seed.
                if (w == "TRUNCATE" && next != null && next.Is("TABLE")) { Sep(sb).Append("DELETE FROM"); i++; continue; }
                if (w == "INSERT" && next != null && !next.Is("INTO")) { Sep(sb).Append("INSERT INTO"); continue; } // INTO is optional in T-SQL
                if (w == "INFORMATION_SCHEMA" && next != null && next.Kind == TokenKind.Dot && i + 2 < t.Count)
                {
                    Sep(sb).Append("INFORMATION_SCHEMA_").Append(t[i + 2].Name.ToUpperInvariant());
                    i += 2;
                    continue;
                }
                if (call)
                {
                    if (TextFunctions.Contains(w)) collate.Push(depth + 1);
                    if (w == "ISNULL") { Sep(sb).Append("IFNULL"); continue; }
                    // These become local time as text; CURRENT_TIMESTAMP written without
                    // parentheses, as SQL Server takes it, is not caught here and stays SQLite's
                    // own CURRENT_TIMESTAMP, which is UTC.
                    if (w == "GETDATE" || w == "SYSDATETIME" || w == "CURRENT_TIMESTAMP") { Sep(sb).Append("datetime('now','localtime')"); i += 2; continue; }
                    if (w == "SUBSTRING") { Sep(sb).Append("substr"); continue; }
                    if (w == "LEFT" || w == "RIGHT") { Sep(sb).Append("TSQL_").Append(w); continue; }
                    if (DateParts.Contains(w) && i + 2 < t.Count && t[i + 2].Kind == TokenKind.Word)
                    {
                        Sep(sb).Append(w).Append("('").Append(t[i + 2].Text.ToLowerInvariant()).Append("'");
                        depth++;
                        i += 2;
                        continue;
                    }
                    if (w == "CONVERT")
                    {
                        // CONVERT(type[(n[,m])], expr[, style]) -> CONVERT('type', expr[, style])
                        int j = i + 2;
                        string type = ReadType(t, ref j);
                        if (IsTextType(type) && j + 2 < t.Count && (t[j + 1].Is("CAST") || t[j + 1].Is("CONVERT")) && t[j + 2].Kind == TokenKind.Open)
                        {
                            // text of a decimal(p,s) keeps its s places: the scale goes on as a fourth argument
                            int close = Match(t, j + 2), at = t[j + 1].Is("CAST") ? t.FindLastIndex(close, x => x.Is("AS")) + 1 : j + 3;
                            string inner = ReadType(t, ref at);
                            if (close + 1 < t.Count && t[close + 1].Kind == TokenKind.Close && (BaseType(inner) == "decimal" || BaseType(inner) == "numeric") && inner.Contains(","))
                                t.InsertRange(close + 1, new[] { new Token(TokenKind.Comma, ","), new Token(TokenKind.Number, "0"), new Token(TokenKind.Comma, ","), new Token(TokenKind.Number, inner.Substring(inner.IndexOf(',') + 1).TrimEnd(')')) });
                        }
                        Sep(sb).Append("CONVERT('").Append(type).Append("'");
                        depth++;
                        if (IsTextType(type)) collate.Push(depth);
                        i = j - 1;
                        continue;
                    }
                    if (w == "CAST")
                    {
                        // CAST(expr AS type) -> CONVERT('type', expr)
                        int close = Match(t, i + 1);
                        int asAt = -1, d = 0;
                        for (int j = i + 2; j < close; j++)
                        {
                            if (t[j].Kind == TokenKind.Open) d++;
                            else if (t[j].Kind == TokenKind.Close) d--;
                            else if (d == 0 && t[j].Is("AS")) asAt = j;
                        }
                        if (asAt > 0)
                        {
                            int j = asAt + 1;
                            string type = ReadType(t, ref j);
                            var inner = new List<Token> { new Token(TokenKind.Word, "CONVERT"), new Token(TokenKind.Open, "("), new Token(TokenKind.Word, type), new Token(TokenKind.Comma, ",") };
                            inner.AddRange(t.GetRange(i + 2, asAt - i - 2));
                            inner.Add(new Token(TokenKind.Close, ")"));
                            t.RemoveRange(i, close - i + 1);
                            t.InsertRange(i, inner);
                            i--;
                            continue;
                        }
                    }
                }
                if (createTable && IsTypeWord(w) && prev != null && (prev.Kind == TokenKind.Quoted || prev.Kind == TokenKind.Word) && depth == 1)
                {
                    int j = i;
                    string type = ReadType(t, ref j);
                    bool identity = j < t.Count && t[j].Is("IDENTITY");
                    if (identity)
                    {
                        j++;
                        // The seed and increment of IDENTITY(seed, increment) are skipped, so
                        // SQLite numbers the rows from 1 in steps of 1 whatever they are.
                        if (j < t.Count && t[j].Kind == TokenKind.Open) j = Match(t, j) + 1;
                        Sep(sb).Append("INTEGER PRIMARY KEY AUTOINCREMENT");
                        while (j < t.Count && (t[j].Is("PRIMARY") || t[j].Is("KEY") || t[j].Is("NOT") || t[j].Is("NULL"))) j++;
                    }
                    else
                    {
                        // SQLite does not enforce the length of a char type, so overlong text is
                        // stored whole, while SQL Server rejects it on insert.
                        Sep(sb).Append(SqliteType(type));
                        if (IsTextType(type)) sb.Append(" COLLATE NOCASE");
                        string b = BaseType(type);
                        if (b == "decimal" || b == "numeric" || b == "money" || b == "smallmoney")
                            decimals.Add("\"" + prev.Name + "\" = round(\"" + prev.Name + "\", " + (type.Contains(",") ? type.Substring(type.IndexOf(',') + 1).TrimEnd(')') : b.EndsWith("money") ? "4" : "0") + ")");
                    }
                    i = j - 1;
                    continue;
                }
                Sep(sb).Append(k.Text);
            }
            while (limits.Count > 0) sb.Append(" LIMIT ").Append(limits.Pop().Value);
            // SQL Server rounds a value to a decimal column's scale as it stores it; the stub
            // stands in with AFTER INSERT and AFTER UPDATE triggers that rewrite the new row with
            // round() to the scale.
            if (decimals.Count > 0)
            {
                // A decimal(p,s) column holds its value rounded to s places, as SQL Server stores it.
                string table = "\"" + t[t.FindIndex(2, x => x.Kind == TokenKind.Open) - 1].Name + "\"", set = " BEGIN UPDATE " + table + " SET " + string.Join(", ", decimals) + " WHERE rowid = NEW.rowid; END";
                sb.Append("; CREATE TRIGGER ").Append(table.Insert(table.Length - 1, "_round_i")).Append(" AFTER INSERT ON ").Append(table).Append(set);
                sb.Append("; CREATE TRIGGER ").Append(table.Insert(table.Length - 1, "_round_u")).Append(" AFTER UPDATE ON ").Append(table).Append(set);
            }
            return sb.ToString().Trim();
        }

        static StringBuilder Sep(StringBuilder sb)
        {
            if (sb.Length > 0)
            {
                char c = sb[sb.Length - 1];
                if (c != ' ' && c != '(' && c != '.') sb.Append(' ');
            }
            return sb;
        }

        /// <summary>Whether the operand ending at index i is text: a literal, or a call of a string function or CAST/CONVERT to a character type.</summary>
        static bool IsText(List<Token> t, int i)
        {
            if (t[i].Kind == TokenKind.String) return true;
            if (t[i].Kind != TokenKind.Close) return false;
            int d = 0;
            for (int j = i; j >= 0; j--)
            {
                if (t[j].Kind == TokenKind.Close) d++;
                else if (t[j].Kind == TokenKind.Open && --d == 0)
                {
                    if (j == 0 || t[j - 1].Kind != TokenKind.Word) return false;
                    string f = t[j - 1].Text.ToUpperInvariant();
                    if (f == "LEFT" || f == "RIGHT" || f == "SUBSTRING" || f == "UPPER" || f == "LOWER" || f == "LTRIM" || f == "RTRIM" || f == "REPLACE") return true;
                    if (f == "ISNULL" || f == "COALESCE") return IsText(t, i - 1);
                    if (f == "CONVERT" && j + 1 < t.Count) return IsTextType(t[j + 1].Text);
                    if (f == "CONVERT" || f == "CAST")
                    {
                        for (int m = i - 1; m > j; m--) if (t[m].Kind == TokenKind.Word && IsTypeWord(t[m].Text.ToUpperInvariant())) return IsTextType(t[m].Text);
                    }
                    return false;
                }
            }
            return false;
        }

        internal static int Match(List<Token> t, int open)
        {
            int d = 0;
            for (int j = open; j < t.Count; j++)
            {
                if (t[j].Kind == TokenKind.Open) d++;
                else if (t[j].Kind == TokenKind.Close && --d == 0) return j;
            }
            return t.Count - 1;
        }

        /// <summary>Reads a T-SQL type name with its (n[,m]) from t[j]; j ends after it.</summary>
        static string ReadType(List<Token> t, ref int j)
        {
            string type = t[j].Name.ToLowerInvariant();
            j++;
            if (j < t.Count && t[j].Kind == TokenKind.Open)
            {
                int close = Match(t, j);
                type += "(" + string.Join(",", t.GetRange(j + 1, close - j - 1).Where(x => x.Kind != TokenKind.Comma).Select(x => x.Text.ToLowerInvariant())) + ")";
                j = close + 1;
            }
            return type;
        }

        static readonly HashSet<string> TextFunctions = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "REPLACE", "UPPER", "LOWER", "LTRIM", "RTRIM", "SUBSTRING", "LEFT", "RIGHT", "ISNULL", "COALESCE" };

        static readonly string[] TypeWords = { "INT", "BIGINT", "SMALLINT", "TINYINT", "BIT", "DECIMAL", "NUMERIC", "MONEY", "SMALLMONEY", "FLOAT", "REAL", "NVARCHAR", "VARCHAR", "NCHAR", "CHAR", "NTEXT", "TEXT", "DATETIME", "SMALLDATETIME", "DATETIME2", "DATE", "TIME", "UNIQUEIDENTIFIER", "IMAGE", "VARBINARY", "BINARY", "XML" };
        static bool IsTypeWord(string upper) => Array.IndexOf(TypeWords, upper) >= 0;

        public static bool IsTextType(string type)
        {
            string b = BaseType(type);
            return b.Contains("char") || b == "text" || b == "ntext" || b == "xml" || b == "uniqueidentifier";
        }

        public static string BaseType(string type)
        {
            int p = type.IndexOf('(');
            return (p < 0 ? type : type.Substring(0, p)).Trim().ToLowerInvariant();
        }

        /// <summary>The column type SQLite (and Mono.Data.Sqlite's reader) gets for a T-SQL column type.</summary>
        static string SqliteType(string type)
        {
            string b = BaseType(type);
            switch (b)
            {
                case "int": case "bigint": case "smallint": case "tinyint": return b.ToUpperInvariant();
                case "bit": return "BIT";
                // The type name holds REAL, so these columns get REAL affinity and hold binary
                // floating-point numbers rather than SQL Server's exact decimals; the triggers
                // built below only round stored values to the scale.
                case "decimal": case "numeric": case "money": case "smallmoney": return "DECIMAL_REAL"; // REAL affinity keeps 100.0 a real, so SUM/MAX over it stay decimal
                case "float": case "real": return "REAL";
                case "datetime": case "smalldatetime": case "datetime2": case "date": return "DATETIME";
                case "image": case "varbinary": case "binary": return "BLOB";
                case "nvarchar": case "varchar": case "nchar": case "char": return type.Contains("max") ? b.ToUpperInvariant() : type.ToUpperInvariant();
                default: return "TEXT";
            }
        }

        /// <summary>'05 Jan 2024 [10:30]' literals (SQL Server reads them as dates) become ISO text so they compare and sort as dates.</summary>
        static string NormaliseDateLiteral(string literal)
        {
            var m = DateLiteral.Match(literal);
            if (!m.Success) return literal;
            if (DateTime.TryParse(literal.Trim('\''), CultureInfo.GetCultureInfo("en-GB"), DateTimeStyles.None, out var d))
                return "'" + TSqlFunctions.Format(d) + "'";
            return literal;
        }

        /// <summary>Replaces calls of the schema's scalar functions by their RETURN expression with the arguments put in.</summary>
        static List<Token> InlineFunctions(List<Token> t, IDictionary<string, TSqlFunction> functions)
        {
            if (functions == null || functions.Count == 0) return t;
            for (int i = 0; i < t.Count; i++)
            {
                if ((t[i].Kind != TokenKind.Word && t[i].Kind != TokenKind.Quoted) || i + 1 >= t.Count || t[i + 1].Kind != TokenKind.Open) continue;
                if (!functions.TryGetValue(t[i].Name, out var f)) continue;
                int start = i;
                if (i >= 2 && t[i - 1].Kind == TokenKind.Dot && t[i - 2].Name.Equals("dbo", StringComparison.OrdinalIgnoreCase)) start = i - 2;
                int close = Match(t, i + 1);
                var args = SplitArgs(t.GetRange(i + 2, close - i - 2));
                var body = new List<Token> { new Token(TokenKind.Open, "(") };
                foreach (var b in f.Body)
                {
                    int p = Array.FindIndex(f.Parameters, x => x.Equals(b.Text, StringComparison.OrdinalIgnoreCase));
                    // An inlined call copies the argument into every place its parameter appears,
                    // so an argument is evaluated once per use, while SQL Server evaluates it once
                    // for the call.
                    if (b.Kind == TokenKind.Var && p >= 0 && p < args.Count)
                    {
                        body.Add(new Token(TokenKind.Open, "("));
                        body.AddRange(args[p]);
                        body.Add(new Token(TokenKind.Close, ")"));
                    }
                    else body.Add(b);
                }
                body.Add(new Token(TokenKind.Close, ")"));
                t.RemoveRange(start, close - start + 1);
                t.InsertRange(start, Significant(body));
                i = start - 1;
            }
            return t;
        }

        /// <summary>Splits a token list at its top-level commas.</summary>
        public static List<List<Token>> SplitArgs(List<Token> t)
        {
            var result = new List<List<Token>>();
            var cur = new List<Token>();
            int d = 0;
            foreach (var k in t)
            {
                if (k.Kind == TokenKind.Open) d++;
                if (k.Kind == TokenKind.Close) d--;
                if (k.Kind == TokenKind.Comma && d == 0) { result.Add(cur); cur = new List<Token>(); continue; }
                if (k.Kind != TokenKind.Space) cur.Add(k);
            }
            if (cur.Count > 0 || result.Count > 0) result.Add(cur);
            return result;
        }
    }
}
