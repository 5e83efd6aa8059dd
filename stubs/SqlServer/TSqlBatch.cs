// Stand-in for Microsoft SQL Server: runs a T-SQL batch on SQLite. Control flow (DECLARE, SET @x, IF [NOT] EXISTS,
// BEGIN ... END, ELSE, EXEC of the schema's procedures, RETURN) is carried out here; every other statement is
// translated by TSqlTranslator and run by SQLite with the variables bound as real parameters.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using Mono.Data.Sqlite;

namespace SqlServer
{
    internal sealed class TSqlBatch
    {
        abstract class Stmt { }
        sealed class SqlStmt : Stmt { public List<Token> Tokens; }
        sealed class DeclareStmt : Stmt { public List<List<Token>> Items; }
        sealed class SetStmt : Stmt { public string Var; public List<Token> Expr; }
        sealed class IfStmt : Stmt { public List<Token> Cond; public Stmt Then, Else; }
        sealed class BlockStmt : Stmt { public List<Stmt> Body = new List<Stmt>(); }
        sealed class ExecStmt : Stmt { public string Name; public List<List<Token>> Args; public List<Token> Dynamic; }
        sealed class ReturnStmt : Stmt { public List<Token> Expr; }
        sealed class CreateRoutineStmt : Stmt { public List<Token> Tokens; }
        sealed class NopStmt : Stmt { }
        sealed class ReturnSignal : Exception { }

        sealed class Scope
        {
            public readonly Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            public readonly Dictionary<string, string> Types = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        }

        static readonly HashSet<string> StatementWords = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "IF", "DECLARE", "EXEC", "EXECUTE", "RETURN", "PRINT", "WHILE", "INSERT", "DELETE", "UPDATE", "TRUNCATE", "CREATE", "DROP", "ALTER", "COMMIT", "ROLLBACK", "BEGIN" };

        readonly SqlServerConnection _connection;
        public readonly List<DataTable> Results = new List<DataTable>();
        public int RowsAffected = -1;

        public TSqlBatch(SqlServerConnection connection) { _connection = connection; }

        public void Run(string sql, IEnumerable<KeyValuePair<string, object>> parameters)
        {
            var scope = new Scope();
            if (parameters != null)
                foreach (var p in parameters) scope.Values[p.Key.StartsWith("@") ? p.Key : "@" + p.Key] = p.Value;
            RunText(sql, scope);
        }

        void RunText(string sql, Scope scope)
        {
            var t = TSqlTranslator.Significant(TSqlTokenizer.Tokenize(sql));
            int pos = 0;
            var list = new List<Stmt>();
            while (pos < t.Count)
            {
                var s = Parse(t, ref pos);
                if (s != null) list.Add(s);
            }
            try
            {
                foreach (var s in list) Execute(s, scope);
            }
            catch (ReturnSignal) { }
        }

        // ---- parsing ----

        Stmt Parse(List<Token> t, ref int pos)
        {
            while (pos < t.Count && t[pos].Kind == TokenKind.Semi) pos++;
            if (pos >= t.Count) return null;
            Token k = t[pos];
            Token next = pos + 1 < t.Count ? t[pos + 1] : null;
            // GO is skipped and the batch goes on with the same variables, while SQL Server itself
            // does not accept GO, which only client tools read as a batch separator.
            if (k.Is("GO")) { pos++; return new NopStmt(); }
            // BEGIN TRAN, COMMIT and ROLLBACK are dropped here, so the batch opens, commits and
            // rolls back no transaction, unlike SQL Server; PRINT likewise sends no message to the
            // client.
            if (k.Is("BEGIN") && next != null && (next.Is("TRAN") || next.Is("TRANSACTION")))
            {
                ReadStatement(t, ref pos);
                return new NopStmt();
            }
            if (k.Is("COMMIT") || k.Is("ROLLBACK") || k.Is("PRINT"))
            {
                ReadStatement(t, ref pos);
                return new NopStmt();
            }
            if (k.Is("BEGIN"))
            {
                pos++;
                var block = new BlockStmt();
                while (pos < t.Count && !t[pos].Is("END"))
                {
                    var s = Parse(t, ref pos);
                    if (s != null) block.Body.Add(s);
                    while (pos < t.Count && t[pos].Kind == TokenKind.Semi) pos++;
                }
                pos++;
                return block;
            }
            if (k.Is("IF"))
            {
                pos++;
                var cond = new List<Token>();
                int depth = 0;
                while (pos < t.Count)
                {
                    var c = t[pos];
                    if (depth == 0 && c.Kind == TokenKind.Word && (StatementWords.Contains(c.Text) || c.Is("SELECT") || c.Is("SET")) && cond.Count > 0) break;
                    if (c.Kind == TokenKind.Open) depth++;
                    if (c.Kind == TokenKind.Close) depth--;
                    cond.Add(c);
                    pos++;
                }
                var s = new IfStmt { Cond = cond, Then = Parse(t, ref pos) };
                int save = pos;
                while (pos < t.Count && t[pos].Kind == TokenKind.Semi) pos++;
                if (pos < t.Count && t[pos].Is("ELSE"))
                {
                    pos++;
                    s.Else = Parse(t, ref pos);
                }
                else pos = save;
                return s;
            }
            if (k.Is("CREATE") && next != null && (next.Is("PROC") || next.Is("PROCEDURE") || next.Is("FUNCTION")))
            {
                var all = t.GetRange(pos, t.Count - pos);
                pos = t.Count;
                return new CreateRoutineStmt { Tokens = all };
            }
            var st = ReadStatement(t, ref pos);
            if (k.Is("DECLARE"))
                return new DeclareStmt { Items = TSqlTranslator.SplitArgs(st.GetRange(1, st.Count - 1)) };
            if (k.Is("SET"))
            {
                if (st.Count > 2 && st[1].Kind == TokenKind.Var && st[2].Kind == TokenKind.Op)
                {
                    var expr = st.GetRange(3, st.Count - 3);
                    if (st[2].Text.Length == 2)
                    {
                        // SET @x += expr
                        expr.Insert(0, new Token(TokenKind.Op, st[2].Text.Substring(0, 1)));
                        expr.Insert(0, st[1]);
                    }
                    return new SetStmt { Var = st[1].Text, Expr = expr };
                }
                return new NopStmt();
            }
            if (k.Is("EXEC") || k.Is("EXECUTE"))
            {
                if (st.Count > 1 && st[1].Kind == TokenKind.Open)
                    return new ExecStmt { Dynamic = st.GetRange(2, st.Count - 3) };
                int i = 1;
                if (i + 1 < st.Count && st[i + 1].Kind == TokenKind.Dot) i += 2;
                return new ExecStmt { Name = st[i].Name, Args = TSqlTranslator.SplitArgs(st.GetRange(i + 1, st.Count - i - 1)) };
            }
            if (k.Is("RETURN"))
                return new ReturnStmt { Expr = st.GetRange(1, st.Count - 1) };
            return new SqlStmt { Tokens = st };
        }

        /// <summary>Reads one statement from t[pos]: up to a semicolon, ELSE/END of a block, or the start of the next statement.</summary>
        static List<Token> ReadStatement(List<Token> t, ref int pos)
        {
            var st = new List<Token> { t[pos] };
            string first = t[pos].Text.ToUpperInvariant();
            bool selectOrValues = first == "SELECT";
            int depth = t[pos].Kind == TokenKind.Open ? 1 : 0, cases = 0;
            pos++;
            while (pos < t.Count)
            {
                var k = t[pos];
                if (depth == 0)
                {
                    if (k.Kind == TokenKind.Semi) { pos++; break; }
                    if (k.Is("CASE")) cases++;
                    else if (k.Is("END"))
                    {
                        if (cases == 0) break;
                        cases--;
                    }
                    else if (k.Is("ELSE") && cases == 0) break;
                    else if (k.Is("SET"))
                    {
                        bool varNext = pos + 1 < t.Count && t[pos + 1].Kind == TokenKind.Var;
                        if (varNext || first != "UPDATE") break;
                    }
                    else if (k.Is("SELECT"))
                    {
                        var prev = st[st.Count - 1];
                        bool cont = prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || prev.Is("AS") || (first == "INSERT" && !selectOrValues);
                        if (!cont) break;
                        selectOrValues = true;
                    }
                    else if (k.Is("VALUES")) selectOrValues = true;
                    else if (k.Kind == TokenKind.Word && StatementWords.Contains(k.Text) && !(k.Is("UPDATE") && st[st.Count - 1].Is("FOR"))) break;
                }
                if (k.Kind == TokenKind.Open) depth++;
                if (k.Kind == TokenKind.Close) depth--;
                st.Add(k);
                pos++;
            }
            return st;
        }

        // ---- execution ----

        void Execute(Stmt s, Scope scope)
        {
            switch (s)
            {
                case BlockStmt b:
                    foreach (var x in b.Body) Execute(x, scope);
                    break;
                case IfStmt f:
                    var cond = new List<Token> { W("CASE"), W("WHEN") };
                    cond.AddRange(f.Cond);
                    cond.AddRange(new[] { W("THEN"), new Token(TokenKind.Number, "1"), W("ELSE"), new Token(TokenKind.Number, "0"), W("END") });
                    if (Convert.ToInt64(Evaluate(cond, scope)) == 1) { if (f.Then != null) Execute(f.Then, scope); }
                    else if (f.Else != null) Execute(f.Else, scope);
                    break;
                case DeclareStmt d:
                    foreach (var item in d.Items)
                    {
                        string name = item[0].Text;
                        int j = 1;
                        if (j < item.Count && item[j].Is("AS")) j++;
                        string type = ReadTypeText(item, ref j);
                        scope.Types[name] = type;
                        scope.Values[name] = DBNull.Value;
                        if (j < item.Count && item[j].Text == "=")
                            scope.Values[name] = Coerce(Evaluate(item.GetRange(j + 1, item.Count - j - 1), scope), type);
                    }
                    break;
                case SetStmt set:
                    // SET on a variable that was never declared just stores the value, with no
                    // type, where SQL Server rejects the batch with "Must declare the scalar
                    // variable".
                    scope.Types.TryGetValue(set.Var, out var vtype);
                    scope.Values[set.Var] = Coerce(Evaluate(set.Expr, scope), vtype);
                    break;
                case ExecStmt e:
                    if (e.Dynamic != null) RunText(Convert.ToString(Evaluate(e.Dynamic, scope), CultureInfo.InvariantCulture), new Scope());
                    else CallProcedure(e, scope);
                    break;
                // RETURN only stops the batch or procedure; its expression is never evaluated, so
                // a procedure gets no return status as it would in SQL Server.
                case ReturnStmt r:
                    throw new ReturnSignal();
                case CreateRoutineStmt c:
                    CreateRoutine(c.Tokens);
                    break;
                case SqlStmt q:
                    RunSql(q.Tokens, scope);
                    break;
            }
        }

        static Token W(string w) => new Token(TokenKind.Word, w);

        static string ReadTypeText(List<Token> item, ref int j)
        {
            if (j >= item.Count) return null;
            string type = item[j++].Name.ToLowerInvariant();
            if (j < item.Count && item[j].Kind == TokenKind.Open)
            {
                var parts = new List<string>();
                j++;
                while (j < item.Count && item[j].Kind != TokenKind.Close) { if (item[j].Kind != TokenKind.Comma) parts.Add(item[j].Text); j++; }
                j++;
                type += "(" + string.Join(",", parts) + ")";
            }
            return type;
        }

        static object Coerce(object value, string type)
        {
            if (type == null || value == null || value is DBNull) return value ?? DBNull.Value;
            if (TSqlTranslator.BaseType(type) == "table") return value;
            return TSqlFunctions.ConvertTo(type, value, 0);
        }

        object Evaluate(List<Token> expr, Scope scope)
        {
            if (expr.Count == 1 && expr[0].Kind == TokenKind.Var && scope.Values.TryGetValue(expr[0].Text, out var v)) return v;
            var q = new List<Token> { W("SELECT") };
            q.AddRange(expr);
            using (var cmd = Command(q, scope))
            {
                var r = cmd.ExecuteScalar();
                return r ?? DBNull.Value;
            }
        }

        /// <summary>
        /// UPDATE of a view over one table (no join): SQL Server writes the view's columns that stand for the table's
        /// own columns into the table; SQLite updates no view, so the statement is turned onto the table.
        /// </summary>
        List<Token> ThroughView(List<Token> tokens)
        {
            var t = TSqlTranslator.Significant(tokens);
            int set = t.FindIndex(x => x.Is("SET"));
            if (set < 2) return tokens;
            string sql;
            using (var cmd = _connection.Inner.CreateCommand())
            {
                cmd.CommandText = "SELECT sql FROM sqlite_master WHERE type = 'view' AND name = @n COLLATE NOCASE";
                if (_connection.CurrentTransaction != null) cmd.Transaction = _connection.CurrentTransaction.Inner;
                cmd.Parameters.Add(new SqliteParameter("@n", t[set - 1].Name));
                sql = cmd.ExecuteScalar() as string;
            }
            if (sql == null) return tokens;
            var v = TSqlTranslator.Significant(TSqlTokenizer.Tokenize(sql));
            int depth = 0, from = -1, start = v.FindIndex(x => x.Is("SELECT")) + 1;
            var map = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            for (int i = start; i < v.Count; i++)
            {
                if (v[i].Kind == TokenKind.Open) depth++;
                else if (v[i].Kind == TokenKind.Close) depth--;
                else if (depth == 0 && from < 0 && (v[i].Kind == TokenKind.Comma || v[i].Is("FROM")))
                {
                    // a select item "alias.column" or "alias.column AS name"
                    var item = v.GetRange(start, i - start);
                    if (item.Count >= 3 && item[1].Kind == TokenKind.Dot && (item.Count == 3 || (item.Count == 5 && item[3].Is("AS"))) && !map.ContainsKey(item[item.Count - 1].Name))
                        map[item[item.Count - 1].Name] = item[2].Name;
                    start = i + 1;
                    if (v[i].Is("FROM")) from = i;
                }
                else if (depth == 0 && from >= 0 && (v[i].Is("JOIN") || v[i].Kind == TokenKind.Comma)) return tokens;
            }
            if (from < 0) return tokens;
            var result = new List<Token>(t);
            int table = set - 1;
            result[table] = new Token(TokenKind.Quoted, "[" + v[from + 1].Name + "]");
            if (table > 2 && t[table - 1].Kind == TokenKind.Dot) { result.RemoveRange(1, table - 1); table = 1; }
            for (int i = table + 1; i < result.Count; i++)
            {
                var k = result[i];
                bool name = (k.Kind == TokenKind.Word || k.Kind == TokenKind.Quoted) && result[i - 1].Kind != TokenKind.Dot
                    && (i + 1 == result.Count || (result[i + 1].Kind != TokenKind.Dot && result[i + 1].Kind != TokenKind.Open));
                if (name && map.TryGetValue(k.Name, out var column)) result[i] = new Token(TokenKind.Quoted, "[" + column + "]");
            }
            return result;
        }

        SqliteCommand Command(List<Token> tokens, Scope scope)
        {
            var cmd = _connection.Inner.CreateCommand();
            cmd.CommandText = TSqlTranslator.Translate(tokens, _connection.Functions);
            if (_connection.CurrentTransaction != null) cmd.Transaction = _connection.CurrentTransaction.Inner;
            foreach (var name in tokens.Where(x => x.Kind == TokenKind.Var).Select(x => x.Text.Replace("@@", "@")).Distinct(StringComparer.OrdinalIgnoreCase))
            {
                scope.Values.TryGetValue(name, out var value);
                cmd.Parameters.Add(new SqliteParameter(name, ToSqlite(value)));
            }
            return cmd;
        }

        internal static object ToSqlite(object v)
        {
            switch (v)
            {
                case null: return DBNull.Value;
                // Dates go to SQLite as text to whole seconds, so the milliseconds that SQL Server
                // keeps are lost.
                case DateTime d: return TSqlFunctions.Format(d);
                case bool b: return b ? 1L : 0L;
                // Decimals go to SQLite as double, so digits beyond double precision are lost,
                // where SQL Server keeps the value exact.
                case decimal m: return (double)m;
                case Guid g: return g.ToString().ToUpperInvariant();
                case Enum e: return Convert.ToInt64(e);
                default: return v;
            }
        }

        void RunSql(List<Token> tokens, Scope scope)
        {
            // SELECT @a = expr, @b = expr FROM ...: the last row's values go into the variables.
            var assigned = new List<string>();
            if (tokens[0].Is("SELECT") && tokens.Count > 2 && tokens[1].Kind == TokenKind.Var && tokens[2].Text == "=")
            {
                var rebuilt = new List<Token>();
                int depth = 0;
                bool inList = true;
                for (int i = 0; i < tokens.Count; i++)
                {
                    var k = tokens[i];
                    if (k.Kind == TokenKind.Open) depth++;
                    if (k.Kind == TokenKind.Close) depth--;
                    if (depth == 0 && k.Is("FROM")) inList = false;
                    if (inList && depth == 0 && k.Kind == TokenKind.Var && i + 1 < tokens.Count && tokens[i + 1].Text == "=" && (tokens[i - 1].Is("SELECT") || tokens[i - 1].Kind == TokenKind.Comma))
                    {
                        assigned.Add(k.Text);
                        i++;
                        continue;
                    }
                    rebuilt.Add(k);
                }
                tokens = rebuilt;
            }
            if (tokens[0].Is("UPDATE")) tokens = ThroughView(tokens);
            using (var cmd = Command(tokens, scope))
            {
                bool query = tokens[0].Is("SELECT") || tokens[0].Is("WITH") || tokens[0].Kind == TokenKind.Open;
                if (!query)
                {
                    int n = cmd.ExecuteNonQuery();
                    if (!tokens[0].Is("CREATE") && !tokens[0].Is("DROP") && !tokens[0].Is("ALTER"))
                        RowsAffected = Math.Max(0, RowsAffected) + Math.Max(0, n);
                    return;
                }
                using (var reader = cmd.ExecuteReader())
                {
                    var table = Load(reader, BitColumns(cmd.CommandText, true));
                    if (assigned.Count == 0) { Results.Add(table); return; }
                    if (table.Rows.Count == 0) return;
                    var last = table.Rows[table.Rows.Count - 1];
                    for (int i = 0; i < assigned.Count; i++)
                    {
                        scope.Types.TryGetValue(assigned[i], out var type);
                        scope.Values[assigned[i]] = Coerce(last[i], type);
                    }
                }
            }
        }

        /// <summary>
        /// The names of the items CAST or CONVERT to bit (and named by AS) in the statement and in the views it reads,
        /// which SQL Server hands over as bit: SQLite gives such an expression no declared type.
        /// </summary>
        HashSet<string> BitColumns(string sql, bool views)
        {
            var names = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            var t = TSqlTranslator.Significant(TSqlTokenizer.Tokenize(sql));
            for (int i = 0; i + 2 < t.Count; i++)
            {
                if (!t[i].Is("CONVERT") || t[i + 1].Kind != TokenKind.Open || !t[i + 2].Text.Equals("'bit'", StringComparison.OrdinalIgnoreCase)) continue;
                int at = TSqlTranslator.Match(t, i + 1) + 1;
                if (at + 1 < t.Count && t[at].Is("AS")) names.Add(t[at + 1].Name);
            }
            if (!views) return names;
            using (var cmd = _connection.Inner.CreateCommand())
            {
                cmd.CommandText = "SELECT name, sql FROM sqlite_master WHERE type = 'view' AND sql LIKE '%''bit''%'";
                if (_connection.CurrentTransaction != null) cmd.Transaction = _connection.CurrentTransaction.Inner;
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                        if (t.Any(x => x.Name.Equals(r.GetString(0), StringComparison.OrdinalIgnoreCase))) names.UnionWith(BitColumns(r.GetString(1), false));
            }
            return names;
        }

        /// <summary>Reads a result into a DataTable; a column without a declared type takes the type of its values (a bit, Boolean).</summary>
        internal static DataTable Load(SqliteDataReader reader, ISet<string> bits = null)
        {
            var rows = new List<object[]>();
            int n = reader.FieldCount;
            while (reader.Read())
            {
                var row = new object[n];
                for (int i = 0; i < n; i++)
                {
                    try { row[i] = reader.GetValue(i); }
                    catch (FormatException) { row[i] = reader.GetString(i); }
                }
                rows.Add(row);
            }
            var table = new DataTable();
            for (int i = 0; i < n; i++)
            {
                string name = reader.GetName(i);
                if (string.IsNullOrEmpty(name)) name = "Column" + (i + 1);
                string unique = name;
                for (int k = 1; table.Columns.Contains(unique); k++) unique = name + k;
                Type type = null;
                try { type = string.IsNullOrEmpty(reader.GetDataTypeName(i)) ? null : reader.GetFieldType(i); } catch { }
                if (reader.GetDataTypeName(i) == "DECIMAL_REAL") { type = typeof(decimal); foreach (var r in rows) if (r[i] is double d) r[i] = (decimal)d; }
                var values = rows.Select(r => r[i]).Where(v => v != null && !(v is DBNull)).ToList();
                if (type == null && bits != null && bits.Contains(name) && values.All(v => v is long))
                {
                    type = typeof(bool);
                    foreach (var r in rows) if (r[i] is long b) r[i] = b != 0;
                    values = rows.Select(r => r[i]).Where(v => v != null && !(v is DBNull)).ToList();
                }
                if (type == null || type == typeof(object))
                {
                    // Expression columns: SQL Server types integer expressions as int and numeric ones as decimal.
                    for (int r = 0; r < rows.Count; r++)
                    {
                        if (rows[r][i] is long l && values.All(v => !(v is long x) || (x >= int.MinValue && x <= int.MaxValue))) rows[r][i] = (int)l;
                        else if (rows[r][i] is double d && !double.IsNaN(d) && !double.IsInfinity(d) && Math.Abs(d) < 7.9e27) rows[r][i] = (decimal)d;
                    }
                    values = rows.Select(r => r[i]).Where(v => v != null && !(v is DBNull)).ToList();
                    var types = values.Select(v => v.GetType()).Distinct().ToList();
                    type = types.Count == 1 ? types[0] : types.All(x => x == typeof(int) || x == typeof(long) || x == typeof(decimal)) && types.Count > 0 ? typeof(decimal) : types.Count == 0 ? typeof(string) : typeof(object);
                    if (type == typeof(decimal)) foreach (var r in rows) if (r[i] is int || r[i] is long) r[i] = Convert.ToDecimal(r[i]);
                    values = rows.Select(r => r[i]).Where(v => v != null && !(v is DBNull)).ToList();
                }
                if (values.Any(v => !type.IsInstanceOfType(v))) type = typeof(object);
                table.Columns.Add(unique, type);
            }
            foreach (var r in rows) table.Rows.Add(r);
            table.AcceptChanges();
            return table;
        }

        // ---- procedures and functions ----

        void CreateRoutine(List<Token> t)
        {
            bool function = t[1].Is("FUNCTION");
            int i = 2;
            if (i + 1 < t.Count && t[i + 1].Kind == TokenKind.Dot) i += 2;
            string name = t[i].Name;
            i++;
            int asAt = i, depth = 0;
            for (; asAt < t.Count; asAt++)
            {
                if (t[asAt].Kind == TokenKind.Open) depth++;
                if (t[asAt].Kind == TokenKind.Close) depth--;
                if (depth == 0 && t[asAt].Is("AS")) break;
            }
            var head = t.GetRange(i, asAt - i);
            if (function)
            {
                int returns = head.FindIndex(x => x.Is("RETURNS"));
                head = head.GetRange(0, returns);
            }
            if (head.Count > 0 && head[0].Kind == TokenKind.Open) head = head.GetRange(1, head.Count - 2);
            var body = t.GetRange(asAt + 1, t.Count - asAt - 1);
            if (function)
            {
                int ret = body.FindIndex(x => x.Is("RETURN"));
                int end = body.FindLastIndex(x => x.Is("END"));
                // A function keeps only the expression after its first RETURN, so statements
                // before it in a multi-statement body never run, unlike SQL Server.
                body = body.GetRange(ret + 1, (end > ret ? end : body.Count) - ret - 1);
            }
            using (var cmd = _connection.Inner.CreateCommand())
            {
                // INSERT OR REPLACE overwrites a procedure or function of the same name, where SQL
                // Server's CREATE fails because the object already exists.
                cmd.CommandText = "INSERT OR REPLACE INTO __tsql_routines (Name, Kind, Params, Body) VALUES (@n, @k, @p, @b)";
                if (_connection.CurrentTransaction != null) cmd.Transaction = _connection.CurrentTransaction.Inner;
                cmd.Parameters.Add(new SqliteParameter("@n", name));
                cmd.Parameters.Add(new SqliteParameter("@k", function ? "F" : "P"));
                cmd.Parameters.Add(new SqliteParameter("@p", Text(head)));
                cmd.Parameters.Add(new SqliteParameter("@b", Text(body)));
                cmd.ExecuteNonQuery();
            }
            _connection.ResetFunctions();
        }

        static string Text(List<Token> t) => string.Join(" ", t.Select(x => x.Text));

        void CallProcedure(ExecStmt e, Scope caller)
        {
            string paramText, body;
            using (var cmd = _connection.Inner.CreateCommand())
            {
                cmd.CommandText = "SELECT Params, Body FROM __tsql_routines WHERE Name = @n AND Kind = 'P'";
                if (_connection.CurrentTransaction != null) cmd.Transaction = _connection.CurrentTransaction.Inner;
                cmd.Parameters.Add(new SqliteParameter("@n", e.Name));
                using (var r = cmd.ExecuteReader())
                {
                    if (!r.Read()) throw new SqlServerException("Could not find stored procedure '" + e.Name + "'.");
                    paramText = r.GetString(0);
                    body = r.GetString(1);
                }
            }
            var scope = new Scope();
            var decl = TSqlTranslator.SplitArgs(TSqlTranslator.Significant(TSqlTokenizer.Tokenize(paramText)));
            var names = new List<string>();
            foreach (var p in decl.Where(x => x.Count > 0))
            {
                int j = 1;
                if (j < p.Count && p[j].Is("AS")) j++;
                string type = ReadTypeText(p, ref j);
                names.Add(p[0].Text);
                scope.Types[p[0].Text] = type;
                // A parameter without a default starts as NULL; if the call leaves it out, the
                // body runs with NULL, where SQL Server raises an error that the parameter was not
                // supplied.
                scope.Values[p[0].Text] = j < p.Count && p[j].Text == "=" ? Coerce(Evaluate(p.GetRange(j + 1, p.Count - j - 1).Where(x => !x.Is("OUTPUT") && !x.Is("OUT")).ToList(), caller), type) : DBNull.Value;
            }
            var outputs = new Dictionary<string, string>();
            for (int i = 0; i < e.Args.Count; i++)
            {
                var a = e.Args[i].Where(x => !x.Is("OUTPUT") && !x.Is("OUT")).ToList();
                if (a.Count == 0) continue;
                string name = i < names.Count ? names[i] : null;
                if (a.Count > 2 && a[0].Kind == TokenKind.Var && a[1].Text == "=")
                {
                    name = a[0].Text;
                    a = a.GetRange(2, a.Count - 2);
                }
                if (name == null) throw new SqlServerException("Procedure or function " + e.Name + " has too many arguments specified.");
                scope.Types.TryGetValue(name, out var type);
                scope.Values[name] = a.Count == 1 && a[0].Is("DEFAULT") ? scope.Values[name] : Coerce(Evaluate(a, caller), type);
                if (a.Count == 1 && a[0].Kind == TokenKind.Var && e.Args[i].Any(x => x.Is("OUTPUT") || x.Is("OUT"))) outputs[name] = a[0].Text;
            }
            RunText(body, scope);
            // OUTPUT arguments take the parameter's final value back into the caller's variable.
            foreach (var o in outputs)
            {
                caller.Types.TryGetValue(o.Value, out var type);
                caller.Values[o.Value] = Coerce(scope.Values[o.Key], type);
            }
        }
    }
}
