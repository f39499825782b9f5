// A stand-in for SQL Server: hands each statement to SQLite after the few T-SQL rewrites the program's SQL needs,
// and answers CREATE/DROP DATABASE, BACKUP/RESTORE DATABASE (file copies) and sp_databases itself.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn
{
    class SqlError : Exception
    {
        public int Number;
        public SqlError(int number, string message) : base(message) { Number = number; }
    }

    static class Engine
    {
        public static string DataDir;
        const RegexOptions I = RegexOptions.IgnoreCase | RegexOptions.Singleline;
        static readonly Regex SetOption = new Regex(@"\bSET\s+(FMTONLY|NO_BROWSETABLE|IDENTITY_INSERT\s+[\w\[\]\.]+)\s+(ON|OFF)\b\s*;?", I);
        static readonly Regex Literal = new Regex(@"((?<!\w)N)?'((?:[^']|'')*)'", I);
        static readonly Regex DateLike = new Regex(@"^\s*\d{1,2}/\d{1,2}/\d{4}(\s+\d{1,2}:\d{2}(:\d{2}(\.\d+)?)?(\s*[AP]M)?)?\s*$", I);
        static readonly Regex PositionalInsert = new Regex(@"^\s*INSERT\s+(INTO\s+)?\[?(\w+)\]?\s+VALUES\b", I);
        static readonly Regex Identity = new Regex(@"\s+(NUMERIC|DECIMAL|BIGINT|INT)\s*(\([\d\s,]*\))?\s+IDENTITY\s*(\([\d\s,]*\))?(\s+NOT\s+NULL)?(\s+PRIMARY\s+KEY)?", I);
        static readonly Regex TextType = new Regex(@"\b(N?(VAR)?CHAR\s*\(\s*\d+\s*\))", I);
        static readonly Regex DatabaseCommand = new Regex(@"^\s*(CREATE|DROP|BACKUP|RESTORE)\s+DATABASE\s+(?:\[((?:[^\]]|\]\])+)\]|(\S+))\s*(?:(?:TO|FROM)\s+DISK\s*=\s*(?:'((?:[^']|'')*)'|(@\w+)))?", I);
        static readonly Regex DatabaseList = new Regex(@"^\s*(EXEC(UTE)?\s+)?(\w+\.)*sp_databases\s*$", I);

        public static void Init(string dir)
        {
            DataDir = Path.GetFullPath(dir);
            Directory.CreateDirectory(DataDir);
            using var master = Open("master", true);
            Run(master, "CREATE TABLE IF NOT EXISTS sysdatabases (name NVARCHAR(128) PRIMARY KEY COLLATE NOCASE)");
            foreach (string f in Directory.GetFiles(DataDir, "*.db"))
                Run(master, "INSERT OR IGNORE INTO sysdatabases (name) VALUES (@n)", Path.GetFileNameWithoutExtension(f));
        }

        static string FileOf(string db) => Path.Combine(DataDir, db + ".db");
        public static bool Exists(string db) => File.Exists(FileOf(db));

        static SqliteConnection Open(string db, bool create = false)
        {
            if (!create && !Exists(db)) throw new SqlError(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly.");
            var c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = FileOf(db), Pooling = false, DefaultTimeout = 30,
                Mode = create ? SqliteOpenMode.ReadWriteCreate : SqliteOpenMode.ReadWrite }.ToString());
            c.Open();
            return c;
        }

        static int Run(SqliteConnection c, string sql, string name = null)
        {
            using var cmd = new SqliteCommand(sql, c);
            if (name != null) cmd.Parameters.AddWithValue("@n", name);
            return cmd.ExecuteNonQuery();
        }

        /// <summary>An en-US (or invariant) date text as the ISO text that the datetime columns hold, else null.</summary>
        public static string DateText(string s) =>
            DateLike.IsMatch(s) && DateTime.TryParse(s, CultureInfo.GetCultureInfo("en-US"), DateTimeStyles.None, out DateTime t) ? Tds.IsoDate(t) : null;

        /// <summary>Runs one SQL batch (or the statement of one RPC) and writes its results.</summary>
        public static void Batch(Session s, string sql, List<(string, object)> parameters, Tds w, bool inProc)
        {
            SqliteConnection con = null;
            // A SET inside an RPC (sp_executesql) lasts only for that call, as on SQL Server.
            bool fmtOnly = s.FmtOnly, browseMode = s.BrowseMode;
            try
            {
                int at = 0;
                foreach (Match m in SetOption.Matches(sql).Cast<Match>().Append(null))
                {
                    string chunk = m == null ? sql.Substring(at) : sql.Substring(at, m.Index - at);
                    foreach (string statement in Split(chunk))
                        Statement(s, statement, parameters, w, inProc, ref con);
                    if (m == null) break;
                    at = m.Index + m.Length;
                    bool on = m.Groups[2].Value.Equals("ON", StringComparison.OrdinalIgnoreCase);
                    string option = m.Groups[1].Value.ToUpperInvariant();
                    if (option == "FMTONLY") s.FmtOnly = on;
                    else if (option == "NO_BROWSETABLE") s.BrowseMode = on;
                    // IDENTITY_INSERT: SQLite always takes an explicit value for the INTEGER PRIMARY KEY.
                }
            }
            catch (SqlError e) { w.Error(e.Number, e.Message, 16); w.Done(inProc ? (byte)0xFF : (byte)0xFD, 0x03, 0, 0); }
            catch (SqliteException e) { w.Error(Number(e), e.Message, 16); w.Done(inProc ? (byte)0xFF : (byte)0xFD, 0x03, 0, 0); }
            finally { con?.Dispose(); if (inProc) { s.FmtOnly = fmtOnly; s.BrowseMode = browseMode; } }
            if (!w.HasDone) w.Done(inProc ? (byte)0xFF : (byte)0xFD, 1, 0, 0);
            if (!inProc) w.EndBatch();
        }

        /// <summary>Splits a batch at semicolons that are outside quotes and brackets.</summary>
        static IEnumerable<string> Split(string sql)
        {
            var sb = new StringBuilder();
            char quote = '\0';
            foreach (char ch in sql)
            {
                if (quote != '\0') { if (ch == quote) quote = '\0'; }
                else if (ch == '\'') quote = '\'';
                else if (ch == '[') quote = ']';
                else if (ch == ';') { if (sb.ToString().Trim().Length > 0) yield return sb.ToString(); sb.Clear(); continue; }
                sb.Append(ch);
            }
            if (sb.ToString().Trim().Length > 0) yield return sb.ToString();
        }

        static void Statement(Session s, string sql, List<(string, object)> parameters, Tds w, bool inProc, ref SqliteConnection con)
        {
            byte done = inProc ? (byte)0xFF : (byte)0xFD;
            // T-SQL literals: N'..' is plain '..' in SQLite; en-US date text becomes ISO text.
            sql = Literal.Replace(sql, m => "'" + (DateText(m.Groups[2].Value.Replace("''", "'")) ?? m.Groups[2].Value) + "'");
            Match dbm = DatabaseCommand.Match(sql);
            if (dbm.Success) { DatabaseStatement(dbm, parameters, w, done); return; }
            if (DatabaseList.IsMatch(sql))
            {
                using var master = Open("master");
                master.CreateFunction("dbsize", (string n) => Exists(n) ? new FileInfo(FileOf(n)).Length / 1024 : 0L);
                Select(s, master, "SELECT name AS DATABASE_NAME, CAST(dbsize(name) AS INT) AS DATABASE_SIZE, NULL AS REMARKS FROM sysdatabases ORDER BY name", null, w, done);
                return;
            }
            con ??= Open(s.Database);
            if (Regex.IsMatch(sql, @"^\s*CREATE\s+TABLE\b", I))
            {
                // T-SQL identity key -> SQLite's AUTOINCREMENT rowid; text compares case-insensitively as in SQL Server.
                sql = Identity.Replace(sql, " INTEGER PRIMARY KEY AUTOINCREMENT");
                sql = TextType.Replace(sql, "$1 COLLATE NOCASE");
            }
            Match ins = PositionalInsert.Match(sql);
            if (ins.Success)
            {
                // T-SQL leaves the identity column out of a positional INSERT; SQLite wants the other columns named.
                var columns = new List<string>();
                bool identity = false;
                using (var info = new SqliteCommand("PRAGMA table_info([" + ins.Groups[2].Value + "])", con))
                using (var r = info.ExecuteReader())
                    while (r.Read())
                        if (r.GetInt32(5) == 1 && r.GetString(2).Equals("INTEGER", StringComparison.OrdinalIgnoreCase)) identity = true;
                        else columns.Add("[" + r.GetString(1) + "]");
                if (identity)
                    sql = sql.Substring(0, ins.Index + ins.Length - 6) + "(" + string.Join(",", columns) + ") " + sql.Substring(ins.Index + ins.Length - 6);
            }
            string verb = Regex.Match(sql, @"^\s*(\w+)").Groups[1].Value.ToUpperInvariant();
            if (verb == "SELECT" || verb == "WITH" || verb == "PRAGMA") { Select(s, con, sql, parameters, w, done); return; }
            if (s.FmtOnly) return;
            using var cmd = Command(con, sql, parameters);
            int count = cmd.ExecuteNonQuery();
            int curCmd = verb == "INSERT" ? 0xC3 : verb == "DELETE" ? 0xC4 : verb == "UPDATE" ? 0xC5 : 0;
            w.Done(done, curCmd == 0 ? 1 : 0x11, curCmd, curCmd == 0 ? 0 : count);
        }

        static SqliteCommand Command(SqliteConnection con, string sql, List<(string, object)> parameters)
        {
            var cmd = new SqliteCommand(sql, con);
            foreach (var (name, value) in parameters ?? new List<(string, object)>())
                if (sql.Contains(name, StringComparison.OrdinalIgnoreCase))
                    cmd.Parameters.AddWithValue(name, value);
            return cmd;
        }

        /// <summary>A result set: COLMETADATA (+ TABNAME/COLINFO in browse mode), rows unless FMTONLY, DONE.</summary>
        static void Select(Session s, SqliteConnection con, string sql, List<(string, object)> parameters, Tds w, byte done)
        {
            using var cmd = Command(con, sql, parameters);
            using var r = cmd.ExecuteReader();
            DataTable schema = r.GetSchemaTable();
            int n = r.FieldCount;
            var rows = new List<object[]>();
            while (r.Read())
            {
                var row = new object[n];
                r.GetValues(row);
                rows.Add(row);
            }
            var names = new string[n];
            var types = new ColumnType[n];
            var nullable = new bool[n];
            var tables = new List<string>();
            for (int i = 0; i < n; i++)
            {
                DataRow c = schema.Rows[i];
                names[i] = r.GetName(i);
                // SQL Server names a listed column as the query spells it; SQLite as the table does.
                Match spelled = Regex.Match(sql, @"[.\[\s,](" + Regex.Escape(names[i]) + @")\b", RegexOptions.IgnoreCase);
                if (spelled.Success && !sql.Contains("*")) names[i] = spelled.Groups[1].Value;
                bool key = c["IsKey"] is true;
                string decl = Convert.ToString(c["DataTypeName"]);
                if (c["BaseTableName"] is DBNull || Convert.ToString(c["BaseTableName"]) == "") decl = "";
                types[i] = TypeOf(decl, key, rows.Select(x => x[i]));
                nullable[i] = !key;
                string table = Convert.ToString(c["BaseTableName"]);
                if (table != "" && !tables.Contains(table, StringComparer.OrdinalIgnoreCase)) tables.Add(table);
            }
            w.ColMetadata(names, types, nullable);
            if (s.BrowseMode)
            {
                w.Token(0xA4, t => { foreach (string table in tables) { t.Byte(1); t.UsVarChar(table); } });
                w.Token(0xA5, t =>
                {
                    for (int i = 0; i < n; i++)
                    {
                        DataRow c = schema.Rows[i];
                        string table = Convert.ToString(c["BaseTableName"]), column = Convert.ToString(c["BaseColumnName"]);
                        int tableNumber = tables.FindIndex(x => x.Equals(table, StringComparison.OrdinalIgnoreCase)) + 1;
                        bool renamed = tableNumber > 0 && !column.Equals(names[i], StringComparison.OrdinalIgnoreCase);
                        t.Byte((byte)(i + 1)); t.Byte((byte)tableNumber);
                        t.Byte((byte)((tableNumber == 0 ? 0x04 : 0) | (c["IsKey"] is true ? 0x08 : 0) | (renamed ? 0x20 : 0)));
                        if (renamed) t.BVarChar(column);
                    }
                });
            }
            if (s.FmtOnly) rows.Clear();
            foreach (object[] row in rows)
            {
                w.Byte(0xD1);
                for (int i = 0; i < n; i++) w.Value(types[i], row[i]);
            }
            w.Done(done, 0x11, 0xC1, rows.Count);
        }

        /// <summary>The SQL Server type of a column: from its declared type, or from its values for an expression.</summary>
        static ColumnType TypeOf(string decl, bool key, IEnumerable<object> values)
        {
            string d = decl.ToUpperInvariant();
            Match size = Regex.Match(d, @"\(\s*(\d+|MAX)\s*(?:,\s*(\d+)\s*)?\)");
            int length = size.Success && size.Groups[1].Value != "MAX" ? int.Parse(size.Groups[1].Value) : -1;
            if (d == "INTEGER" && key) return new ColumnType { Type = 0x6C, Identity = true };
            if (d.StartsWith("NUMERIC") || d.StartsWith("DECIMAL"))
                return new ColumnType { Type = 0x6C, Precision = (byte)(length > 0 ? length : 18), Scale = (byte)(size.Groups[2].Success ? int.Parse(size.Groups[2].Value) : 0) };
            if (d.StartsWith("BIGINT")) return new ColumnType { Type = 0x26, Size = 8 };
            if (d.StartsWith("SMALLINT")) return new ColumnType { Type = 0x26, Size = 2 };
            if (d.StartsWith("TINYINT")) return new ColumnType { Type = 0x26, Size = 1 };
            if (d.StartsWith("INT")) return new ColumnType { Type = 0x26, Size = 4 };
            if (d.StartsWith("FLOAT") || d.StartsWith("DOUBLE")) return new ColumnType { Type = 0x6D, Size = 8 };
            if (d.StartsWith("REAL")) return new ColumnType { Type = 0x6D, Size = 4 };
            if (d.StartsWith("BIT")) return new ColumnType { Type = 0x68, Size = 1 };
            if (d.Contains("DATE")) return new ColumnType { Type = 0x6F, Size = 8 };
            if (d.Contains("BINARY") || d == "BLOB" || d == "IMAGE") return new ColumnType { Type = 0xA5 };
            if (d.Length > 0) return new ColumnType { Type = 0xE7, Size = length > 0 && length <= 4000 ? length : -1 };
            object first = values.FirstOrDefault(v => !(v is DBNull));
            if (first is long) return new ColumnType { Type = 0x26, Size = values.All(v => !(v is long l) || (l >= int.MinValue && l <= int.MaxValue)) ? 4 : 8 };
            if (first is double) return new ColumnType { Type = 0x6D, Size = 8 };
            if (first is byte[]) return new ColumnType { Type = 0xA5 };
            return new ColumnType { Type = 0xE7, Size = -1 };
        }

        /// <summary>CREATE / DROP DATABASE, BACKUP DATABASE .. TO DISK and RESTORE DATABASE .. FROM DISK.</summary>
        static void DatabaseStatement(Match m, List<(string, object)> parameters, Tds w, byte done)
        {
            string verb = m.Groups[1].Value.ToUpperInvariant();
            string db = m.Groups[2].Success ? m.Groups[2].Value.Replace("]]", "]") : m.Groups[3].Value;
            string disk = m.Groups[4].Success ? m.Groups[4].Value.Replace("''", "'")
                : m.Groups[5].Success ? Convert.ToString(parameters?.FirstOrDefault(x => x.Item1.Equals(m.Groups[5].Value, StringComparison.OrdinalIgnoreCase)).Item2) : null;
            disk = disk?.Replace('\\', '/');
            using var master = Open("master");
            switch (verb)
            {
                case "CREATE":
                    if (Exists(db)) throw new SqlError(1801, "Database '" + db + "' already exists. Choose a different database name.");
                    Open(db, true).Dispose();
                    Run(master, "INSERT OR IGNORE INTO sysdatabases (name) VALUES (@n)", db);
                    break;
                case "DROP":
                    if (!Exists(db)) throw new SqlError(3701, "Cannot drop the database '" + db + "', because it does not exist or you do not have permission.");
                    File.Delete(FileOf(db));
                    Run(master, "DELETE FROM sysdatabases WHERE name = @n", db);
                    break;
                case "BACKUP":
                    if (disk == null) throw new SqlError(102, "Incorrect syntax near 'BACKUP'.");
                    using (var con = Open(db))
                    {
                        if (File.Exists(disk)) File.Delete(disk);
                        using var cmd = new SqliteCommand("VACUUM INTO @n", con);
                        cmd.Parameters.AddWithValue("@n", disk);
                        try { cmd.ExecuteNonQuery(); }
                        catch (SqliteException e) { throw new SqlError(3201, "Cannot open backup device '" + disk + "'. " + e.Message); }
                    }
                    break;
                case "RESTORE":
                    if (disk == null || !File.Exists(disk)) throw new SqlError(3201, "Cannot open backup device '" + disk + "'. Operating system error 2(The system cannot find the file specified.).");
                    File.Copy(disk, FileOf(db), true);
                    Run(master, "INSERT OR IGNORE INTO sysdatabases (name) VALUES (@n)", db);
                    break;
            }
            w.Done(done, 1, 0, 0);
        }

        /// <summary>The SQL Server error number for a SQLite error, so that the client sees the usual numbers.</summary>
        static int Number(SqliteException e)
        {
            string m = e.Message;
            if (m.Contains("no such table")) return 208;
            if (m.Contains("already exists")) return 2714;
            if (e.SqliteExtendedErrorCode == 1555) return 2627;
            if (m.Contains("UNIQUE constraint failed")) return 2601;
            if (m.Contains("NOT NULL constraint failed")) return 515;
            if (m.Contains("no such column")) return 207;
            if (m.Contains("values for") || m.Contains("columns but")) return 213;
            if (m.Contains("syntax error")) return 102;
            return 50000;
        }
    }
}
