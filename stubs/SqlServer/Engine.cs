// Stand-in for Microsoft SQL Server: storage on SQLite and the T-SQL interpreter.
// One SQLite file holds every database; a table of database Db is the SQLite table "Db.Table".
// Control flow, variables and procedures are interpreted here; plain statements go through Translator.
using System.Globalization;
using System.Text;
using Microsoft.Data.Sqlite;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

sealed class TsqlError : Exception
{
    public int Number; public byte Class; public string Proc = ""; public int Line;
    public TsqlError(int number, string msg, byte cls = 16) : base(msg) { Number = number; Class = cls; }
}
sealed class ReturnSignal : Exception { public object Value; }
sealed class BreakSignal : Exception { }
sealed class ContinueSignal : Exception { }

sealed class Session
{
    public int Spid; public string Db = "master"; public string LoginDb = "master";
    public string Host = "", App = "", User = "sa"; public int Pid; public DateTime LoginTime = DateTime.Now;
    public object Identity; public long RowCount; public TsqlError LastError;
}

sealed class Scope
{
    public Session Session; public string Db; public int Depth; public string Proc = "";
    public Dictionary<string, object> Vars = new(StringComparer.OrdinalIgnoreCase);
    public Dictionary<string, string> Types = new(StringComparer.OrdinalIgnoreCase);
}

enum Kind { Int1, Int2, Int4, Int8, Bit, Dec, Flt, DateTime, NVar, NVarMax, VarBin }
sealed class Col { public string Name; public Kind Kind; public byte Prec = 18, Scale; }

interface ISink
{
    void Result(List<Col> cols, List<object[]> rows);
    void Done(ushort cmd, long count, bool inProc);
    void ProcDone(int status, bool final);
    void Info(string msg);
    void Database(string db, string old);
}

sealed partial class Engine
{
    public readonly SqliteConnection Db;
    readonly Dictionary<string, TSqlScript> cache = new();
    public readonly object Lock = new();
    int nextSpid = 51;
    static readonly bool Debug = Environment.GetEnvironmentVariable("SQLSTANDIN_DEBUG") == "1";
    static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

    readonly string dataDir;

    public Engine(string dataDir)
    {
        this.dataDir = dataDir;
        Db = new SqliteConnection("Data Source=" + Path.Combine(dataDir, "data.sqlite"));
        Db.Open();
        Current = Db;
        Db.CreateCollation("TSQL_CI", (a, b) => string.Compare(a.TrimEnd(' '), b.TrimEnd(' '), StringComparison.OrdinalIgnoreCase));
        Functions();
        Run("PRAGMA journal_mode=WAL; PRAGMA synchronous=OFF;" +
            "CREATE TABLE IF NOT EXISTS __databases(dbid INTEGER PRIMARY KEY, name nvarchar(128) COLLATE TSQL_CI UNIQUE, crdate datetime);" +
            "CREATE TABLE IF NOT EXISTS __procs(db nvarchar(128) COLLATE TSQL_CI, name nvarchar(128) COLLATE TSQL_CI, text ntext, crdate datetime, PRIMARY KEY(db, name));" +
            "CREATE TABLE IF NOT EXISTS __identity(tbl TEXT COLLATE NOCASE PRIMARY KEY, col TEXT);" +
            "INSERT OR IGNORE INTO __databases VALUES (1,'master',tsql_getdate()),(2,'tempdb',tsql_getdate()),(3,'model',tsql_getdate()),(4,'msdb',tsql_getdate());" +
            "CREATE TEMP TABLE sysprocesses(spid smallint, kpid smallint, dbid smallint, uid smallint, status nchar(30) COLLATE TSQL_CI, " +
            "hostname nchar(128) COLLATE TSQL_CI, program_name nchar(128) COLLATE TSQL_CI, hostprocess int, cmd nchar(32) COLLATE TSQL_CI, " +
            "loginame nchar(128) COLLATE TSQL_CI, login_time datetime, last_batch datetime, net_library nchar(12));" +
            "CREATE TEMP VIEW sys_databases AS SELECT dbid AS database_id, name, crdate AS create_date, 0 AS state, 'ONLINE' AS state_desc, " +
            "'SQL_Latin1_General_CP1_CI_AS' AS collation_name, 150 AS compatibility_level FROM main.__databases;" +
            "CREATE TEMP VIEW sys_sysdatabases AS SELECT name, dbid, 1 AS sid, 0 AS mode, 0 AS status, crdate, '' AS filename, 150 AS cmptlevel FROM main.__databases;");
    }

    void Run(string sql) { using var c = Db.CreateCommand(); c.CommandText = sql; c.ExecuteNonQuery(); }

    object Scalar(string sql, params (string, object)[] ps)
    {
        using var c = Db.CreateCommand(); c.CommandText = sql;
        foreach (var (n, v) in ps) c.Parameters.AddWithValue(n, v ?? DBNull.Value);
        var r = c.ExecuteScalar();
        return r is DBNull ? null : r;
    }

    public string Canon(string db) => Scalar("SELECT name FROM __databases WHERE name = @n COLLATE TSQL_CI", ("@n", db)) as string ?? db;
    public bool DbExists(string db) => Scalar("SELECT 1 FROM __databases WHERE name = @n COLLATE TSQL_CI", ("@n", db)) != null;

    // ---- sessions -------------------------------------------------------------------------------------------
    public Session Login(string host, string app, string user, string db, int pid)
    {
        lock (Lock)
        {
            var s = new Session { Spid = nextSpid++, Host = host, App = app, User = user, Pid = pid };
            s.Db = s.LoginDb = string.IsNullOrEmpty(db) ? "master" : Canon(db);
            if (!DbExists(s.Db)) return null;
            Run($"INSERT INTO temp.sysprocesses VALUES ({s.Spid},0,(SELECT dbid FROM __databases WHERE name={Translator.Q(s.Db)}),1,'sleeping'," +
                $"{Translator.Q(host)},{Translator.Q(app)},{pid},'AWAITING COMMAND',{Translator.Q(user)},tsql_getdate(),tsql_getdate(),'TCP/IP')");
            return s;
        }
    }

    public void Logout(Session s) { lock (Lock) Run("DELETE FROM temp.sysprocesses WHERE spid = " + s.Spid); }

    public void Reset(Session s)
    {
        lock (Lock)
        {
            SetDb(s, s.LoginDb);
            foreach (var t in Names("SELECT name FROM temp.sqlite_master WHERE type='table' AND name LIKE '#%\\_" + s.Spid + "' ESCAPE '\\'"))
                Run("DROP TABLE temp." + Translator.Br(t));
        }
    }

    void SetDb(Session s, string db)
    {
        s.Db = db;
        Run($"UPDATE temp.sysprocesses SET dbid = (SELECT dbid FROM __databases WHERE name={Translator.Q(db)}) WHERE spid={s.Spid}");
    }

    List<string> Names(string sql)
    {
        var l = new List<string>();
        using var c = Db.CreateCommand(); c.CommandText = sql;
        using var r = c.ExecuteReader();
        while (r.Read()) l.Add(r.GetString(0));
        return l;
    }

    // ---- catalog views ----------------------------------------------------------------------------------------
    public string SysSource(string db, string schema, string name)
    {
        var pre = Translator.Q(db + ".");
        var n = (db.Length + 2).ToString();
        var tables = $"(SELECT substr(name,{n}) AS name, rowid AS object_id, name AS full FROM main.sqlite_master WHERE type='table' AND substr(name,1,{db.Length + 1}) = {pre} COLLATE NOCASE)";
        var procs = $"(SELECT name, rowid + 1000000 AS object_id, text FROM main.__procs WHERE db = {Translator.Q(db)})";
        switch (name.ToLowerInvariant())
        {
            case "sysprocesses": return "temp.sysprocesses";
            case "databases": return "temp.sys_databases";
            case "sysdatabases": return "temp.sys_sysdatabases";
            case "schemas": return "(SELECT 1 AS schema_id, 'dbo' AS name)";
            case "tables":
                return schema.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase)
                    ? $"(SELECT {Translator.Q(db)} AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, name AS TABLE_NAME, 'BASE TABLE' AS TABLE_TYPE FROM {tables})"
                    : $"(SELECT name, object_id, 1 AS schema_id, 'U' AS type, 'USER_TABLE' AS type_desc FROM {tables})";
            case "procedures": return $"(SELECT name, object_id, 1 AS schema_id, 'P' AS type, 'SQL_STORED_PROCEDURE' AS type_desc FROM {procs})";
            case "objects":
                return $"(SELECT name, object_id, 1 AS schema_id, 'U' AS type, 'USER_TABLE' AS type_desc FROM {tables} UNION ALL " +
                       $"SELECT name, object_id, 1, 'P', 'SQL_STORED_PROCEDURE' FROM {procs})";
            case "sysobjects":
                return $"(SELECT name, object_id AS id, 'U' AS xtype, 'U' AS type, 1 AS uid FROM {tables} UNION ALL SELECT name, object_id, 'P', 'P', 1 FROM {procs})";
            case "sql_modules": return $"(SELECT object_id, text AS definition FROM {procs})";
            case "routines":
                return $"(SELECT {Translator.Q(db)} AS ROUTINE_CATALOG, 'dbo' AS ROUTINE_SCHEMA, name AS ROUTINE_NAME, 'PROCEDURE' AS ROUTINE_TYPE, text AS ROUTINE_DEFINITION FROM {procs})";
            case "columns": case "syscolumns":
                return schema.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase)
                    ? $"(SELECT {Translator.Q(db)} AS TABLE_CATALOG, 'dbo' AS TABLE_SCHEMA, t.name AS TABLE_NAME, p.name AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, " +
                      "CASE WHEN instr(p.type,'(') > 0 THEN substr(p.type,1,instr(p.type,'(')-1) ELSE p.type END AS DATA_TYPE, " +
                      $"CASE WHEN p.\"notnull\" THEN 'NO' ELSE 'YES' END AS IS_NULLABLE FROM {tables} t, pragma_table_info(t.full) p)"
                    : $"(SELECT t.object_id AS object_id, t.object_id AS id, p.name AS name, p.cid + 1 AS column_id, p.cid + 1 AS colid FROM {tables} t, pragma_table_info(t.full) p)";
        }
        return null;
    }

    // ---- batches ------------------------------------------------------------------------------------------------
    public TSqlScript Parse(string text)
    {
        if (cache.TryGetValue(text, out var s)) return s;
        var p = new TSql170Parser(false);
        s = (TSqlScript)p.Parse(new StringReader(text), out var errs);
        if (errs.Count > 0) throw new TsqlError(102, errs[0].Message, 15) { Line = errs[0].Line };
        if (cache.Count > 500) cache.Clear();
        return cache[text] = s;
    }

    /// <summary>Runs a SQL batch (or a script with GO) for a session. Errors end the batch.</summary>
    public void ExecuteBatch(Session s, string text, ISink sink, Scope scope = null)
    {
        var script = Parse(text);
        foreach (var b in script.Batches)
        {
            var sc = scope ?? new Scope { Session = s, Db = s.Db };
            Sink = sink;
            ExecList(b.Statements, sc);
        }
    }

    ISink Sink;
    public void SetSink(ISink s) { Sink = s; }

    void ExecList(IList<TSqlStatement> l, Scope sc) { foreach (var st in l) Exec(st, sc); }

    void Done(Scope sc, ushort cmd, long count)
    {
        sc.Session.RowCount = count;
        Sink.Done(cmd, count, sc.Depth > 0);
    }

    void Exec(TSqlStatement st, Scope sc)
    {
        try { Exec1(st, sc); }
        catch (TsqlError e)
        {
            if (e.Line == 0) e.Line = st.StartLine;
            if (e.Proc == "") e.Proc = sc.Proc;
            throw;
        }
        catch (SqliteException e) { throw Map(e, st, sc); }
    }

    TsqlError Map(SqliteException e, TSqlStatement st, Scope sc)
    {
        var m = e.Message;
        int i = m.IndexOf("no such table: ", StringComparison.Ordinal);
        TsqlError r;
        if (i >= 0) { var n = m.Substring(i + 15).TrimEnd('.', '\''); r = new TsqlError(208, $"Invalid object name '{n.Substring(n.IndexOf('.') + 1)}'."); }
        else if (m.Contains("no such column")) r = new TsqlError(207, "Invalid column name '" + m.Substring(m.LastIndexOf(':') + 1).Trim().TrimEnd('.', '\'') + "'.");
        else if (m.Contains("UNIQUE constraint failed")) r = new TsqlError(2627, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key. " + m, 14);
        else if (m.Contains("NOT NULL constraint failed")) r = new TsqlError(515, "Cannot insert the value NULL into column. " + m);
        else if (m.Contains("already exists")) r = new TsqlError(2714, "There is already an object named " + m);
        else if (m.Contains("Divide by zero")) r = new TsqlError(8134, "Divide by zero error encountered.");
        else if (m.Contains("syntax error")) r = new TsqlError(102, "Incorrect syntax (stand-in: " + m + ")", 15);
        else r = new TsqlError(50000, m);
        r.Line = st.StartLine; r.Proc = sc.Proc;
        return r;
    }

    // Runs translated SQL with the variables it uses bound.
    SqliteCommand Cmd(string sql, Translator t, Scope sc)
    {
        var c = Db.CreateCommand();
        c.CommandText = sql;
        if (Debug) Console.WriteLine("SQL: " + sql);
        foreach (var v in t.Vars)
        {
            object val;
            switch (v)
            {
                case "__identity": val = sc.Session.Identity; break;
                case "__rowcount": val = sc.Session.RowCount; break;
                case "__error": val = sc.Session.LastError?.Number ?? 0; break;
                case "__error_message": val = sc.Session.LastError?.Message; break;
                default:
                    if (!sc.Vars.TryGetValue(v, out val)) throw new TsqlError(137, $"Must declare the scalar variable \"@{v}\".", 15);
                    break;
            }
            c.Parameters.AddWithValue("@" + v, Store(val) ?? DBNull.Value);
        }
        return c;
    }

    public static object Store(object v) => v switch
    {
        null or DBNull => null,
        bool b => b ? 1L : 0L,
        DateTime d => Fmt(d),
        decimal m => (double)m,
        int i => (long)i,
        short h => (long)h,
        byte y => (long)y,
        float f => (double)f,
        Guid g => g.ToString().ToUpperInvariant(),
        _ => v
    };

    public static string Fmt(DateTime d) => d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv);

    object EvalValue(ScalarExpression e, Scope sc)
    {
        switch (e)
        {
            case null: return null;
            case NullLiteral: return null;
            case IntegerLiteral i: return long.TryParse(i.Value, out var l) ? l : double.Parse(i.Value, Inv);
            case StringLiteral s: return s.Value;
            case VariableReference v:
                if (!sc.Vars.TryGetValue(Translator.VarName(v.Name), out var val)) throw new TsqlError(137, $"Must declare the scalar variable \"{v.Name}\".", 15);
                return val;
        }
        var t = new Translator(this, sc, e);
        var sql = "SELECT " + t.E(e);
        using var c = Cmd(sql, t, sc);
        var r = c.ExecuteScalar();
        return r is DBNull ? null : r;
    }

    bool EvalBool(BooleanExpression e, Scope sc)
    {
        var t = new Translator(this, sc, e);
        using var c = Cmd("SELECT CASE WHEN " + t.E(e) + " THEN 1 ELSE 0 END", t, sc);
        return Convert.ToInt64(c.ExecuteScalar()) == 1;
    }

    void SetVar(Scope sc, string name, object value)
    {
        name = Translator.VarName(name);
        if (!sc.Vars.ContainsKey(name)) throw new TsqlError(137, $"Must declare the scalar variable \"@{name}\".", 15);
        sc.Vars[name] = sc.Types.TryGetValue(name, out var ty) ? ConvertTo(ty, value, null) : value;
    }

    // ---- statements -------------------------------------------------------------------------------------------------
    void Exec1(TSqlStatement st, Scope sc)
    {
        switch (st)
        {
            case SelectStatement s: Select(s, sc); return;
            case InsertStatement i: Insert(i, sc); return;
            case UpdateStatement u: Update(u, sc); return;
            case DeleteStatement d: Delete(d, sc); return;
            case IfStatement f:
                if (EvalBool(f.Predicate, sc)) Exec(f.ThenStatement, sc);
                else if (f.ElseStatement != null) Exec(f.ElseStatement, sc);
                return;
            case BeginEndBlockStatement b: ExecList(b.StatementList.Statements, sc); return;
            case WhileStatement w:
                for (int n = 0; EvalBool(w.Predicate, sc); n++)
                {
                    if (n > 1000000) throw new TsqlError(50000, "WHILE loop too long");
                    try { Exec(w.Statement, sc); }
                    catch (BreakSignal) { break; }
                    catch (ContinueSignal) { }
                }
                return;
            case BreakStatement: throw new BreakSignal();
            case ContinueStatement: throw new ContinueSignal();
            case ReturnStatement r: throw new ReturnSignal { Value = r.Expression == null ? 0 : EvalValue(r.Expression, sc) };
            case DeclareVariableStatement dv:
                foreach (var d in dv.Declarations)
                {
                    var n = Translator.VarName(d.VariableName.Value);
                    var ty = Translator.TypeText(d.DataType);
                    sc.Types[n] = ty;
                    sc.Vars[n] = d.Value == null ? null : ConvertTo(ty, EvalValue(d.Value, sc), null);
                }
                return;
            case SetVariableStatement sv:
                {
                    object v = EvalValue(sv.Expression, sc);
                    if (sv.AssignmentKind != AssignmentKind.Equals)
                    {
                        var cur = sc.Vars.TryGetValue(Translator.VarName(sv.Variable.Name), out var x) ? x : null;
                        v = sv.AssignmentKind == AssignmentKind.AddEquals ? Add(cur, v) : Arith(sv.AssignmentKind, cur, v);
                    }
                    SetVar(sc, sv.Variable.Name, v);
                    return;
                }
            case ExecuteStatement ex: Execute(ex, sc); return;
            case PrintStatement p: Sink.Info(Convert.ToString(EvalValue(p.Expression, sc), Inv)); return;
            case RaiseErrorStatement re:
                {
                    var msg = Convert.ToString(EvalValue(re.FirstParameter, sc), Inv);
                    var sev = Convert.ToInt32(EvalValue(re.SecondParameter, sc));
                    if (sev >= 11) throw new TsqlError(50000, msg, (byte)Math.Min(sev, 16));
                    Sink.Info(msg);
                    return;
                }
            case ThrowStatement th:
                if (th.ErrorNumber == null) throw sc.Session.LastError ?? new TsqlError(50000, "THROW");
                throw new TsqlError(Convert.ToInt32(EvalValue(th.ErrorNumber, sc)), Convert.ToString(EvalValue(th.Message, sc), Inv));
            case TryCatchStatement tc:
                try { ExecList(tc.TryStatements.Statements, sc); }
                catch (TsqlError e) { sc.Session.LastError = e; ExecList(tc.CatchStatements.Statements, sc); }
                return;
            case UseStatement u:
                {
                    var db = u.DatabaseName.Value;
                    if (!DbExists(db)) throw new TsqlError(911, $"Database '{db}' does not exist. Make sure that the name is entered correctly.");
                    var old = sc.Session.Db;
                    sc.Db = Canon(db);
                    SetDb(sc.Session, sc.Db);
                    Sink.Database(sc.Db, old);
                    return;
                }
            case CreateDatabaseStatement cd:
                {
                    var db = cd.DatabaseName.Value;
                    if (DbExists(db)) throw new TsqlError(1801, $"Database '{db}' already exists. Choose a different database name.");
                    Scalar("INSERT INTO __databases(name, crdate) VALUES (@n, tsql_getdate())", ("@n", db));
                    return;
                }
            case DropDatabaseStatement dd:
                foreach (var i in dd.Databases)
                {
                    if (!DbExists(i.Value)) { if (dd.IsIfExists) continue; throw new TsqlError(3701, $"Cannot drop the database '{i.Value}', because it does not exist or you do not have permission."); }
                    DropDatabase(Canon(i.Value));
                }
                return;
            case CreateTableStatement ct: CreateTable(ct, sc); return;
            case BackupDatabaseStatement bk:
                {
                    var db = NameOf(bk.DatabaseName, sc);
                    if (!DbExists(db)) throw new TsqlError(911, $"Database '{db}' does not exist. Make sure that the name is entered correctly.");
                    var file = BackupFile(bk.Devices, sc);
                    File.Delete(file);
                    Run($"ATTACH DATABASE {Translator.Q(file)} AS bak");
                    try
                    {
                        Run("CREATE TABLE bak.__procs(db, name, text, crdate); CREATE TABLE bak.__identity(tbl, col)");
                        CopyDb(Canon(db), "main", "x", "bak");
                    }
                    finally { Run("DETACH DATABASE bak"); }
                    return;
                }
            case RestoreStatement rs:
                {
                    var db = NameOf(rs.DatabaseName, sc);
                    if (DbExists(db)) throw new TsqlError(3154, $"The backup set holds a backup of a database other than the existing '{db}' database.");
                    var file = BackupFile(rs.Devices, sc);
                    if (!File.Exists(file)) throw new TsqlError(3201, $"Cannot open backup device '{file}'. Operating system error 2.");
                    Scalar("INSERT INTO __databases(name, crdate) VALUES (@n, tsql_getdate())", ("@n", db));
                    Run($"ATTACH DATABASE {Translator.Q(file)} AS bak");
                    try { CopyDb("x", "bak", db, "main"); }
                    finally { Run("DETACH DATABASE bak"); }
                    return;
                }
            case DropTableStatement dt:
                foreach (var o in dt.Objects)
                {
                    var t = new Translator(this, sc, o);
                    var name = t.TableName(o);
                    if (dt.IsIfExists) Run("DROP TABLE IF EXISTS " + name);
                    else Run("DROP TABLE " + name);
                    Scalar("DELETE FROM __identity WHERE tbl = @t", ("@t", Translator.Unquote(name.Replace("temp.", ""))));
                }
                return;
            case TruncateTableStatement tt:
                Run("DELETE FROM " + new Translator(this, sc, tt).TableName(tt.TableName));
                return;
            case AlterTableAddTableElementStatement at:
                {
                    var t = new Translator(this, sc, at);
                    foreach (var cd in at.Definition.ColumnDefinitions)
                        Run("ALTER TABLE " + t.TableName(at.SchemaObjectName) + " ADD COLUMN " + ColumnDef(cd, t, false, false));
                    return;
                }
            case ProcedureStatementBody pb: StoreProc(pb, sc); return;
            case DropProcedureStatement dp:
                foreach (var o in dp.Objects)
                {
                    var db = o.DatabaseIdentifier != null ? Canon(o.DatabaseIdentifier.Value) : sc.Db;
                    var n = Convert.ToInt64(Scalar("SELECT count(*) FROM __procs WHERE db=@d AND name=@n", ("@d", db), ("@n", o.BaseIdentifier.Value)));
                    if (n == 0 && !dp.IsIfExists) throw new TsqlError(3701, $"Cannot drop the procedure '{o.BaseIdentifier.Value}', because it does not exist or you do not have permission.");
                    Scalar("DELETE FROM __procs WHERE db=@d AND name=@n", ("@d", db), ("@n", o.BaseIdentifier.Value));
                }
                return;
            case CreateIndexStatement: case PredicateSetStatement: case SetOnOffStatement: case SetCommandStatement:
            case SetTransactionIsolationLevelStatement: case BeginTransactionStatement: case CommitTransactionStatement:
            case RollbackTransactionStatement: case SaveTransactionStatement:
            case SetRowCountStatement: case GrantStatement: case DenyStatement: case RevokeStatement:
            case AlterDatabaseStatement: case CreateLoginStatement: case CreateUserStatement:
                return;
        }
        if (st.GetType().Name.StartsWith("Set")) return; // SET options: no effect here
        if (st is WaitForStatement wf && wf.WaitForOption == WaitForOption.Delay && TimeSpan.TryParse(Convert.ToString(EvalValue(wf.Parameter, sc), Inv), out var delay))
        {
            Thread.Sleep(delay);
            return;
        }
        throw new TsqlError(40000, "Statement not supported by the SQL Server stand-in: " + st.GetType().Name, 16);
    }

    // ---- procedures ---------------------------------------------------------------------------------------------
    void StoreProc(ProcedureStatementBody pb, Scope sc)
    {
        var name = pb switch
        {
            CreateProcedureStatement c => c.ProcedureReference.Name,
            AlterProcedureStatement a => a.ProcedureReference.Name,
            CreateOrAlterProcedureStatement o => o.ProcedureReference.Name,
            _ => throw new TsqlError(40000, "Not supported: " + pb.GetType().Name)
        };
        var db = name.DatabaseIdentifier != null ? Canon(name.DatabaseIdentifier.Value) : sc.Db;
        var text = string.Concat(Enumerable.Range(pb.FirstTokenIndex, pb.LastTokenIndex - pb.FirstTokenIndex + 1).Select(i => pb.ScriptTokenStream[i].Text));
        var exists = Scalar("SELECT 1 FROM __procs WHERE db=@d AND name=@n", ("@d", db), ("@n", name.BaseIdentifier.Value)) != null;
        if (exists && pb is CreateProcedureStatement) throw new TsqlError(2714, $"There is already an object named '{name.BaseIdentifier.Value}' in the database.");
        if (!exists && pb is AlterProcedureStatement) throw new TsqlError(208, $"Invalid object name '{name.BaseIdentifier.Value}'.");
        Scalar("INSERT OR REPLACE INTO __procs VALUES (@d, @n, @t, tsql_getdate())", ("@d", db), ("@n", name.BaseIdentifier.Value), ("@t", text));
    }

    void Execute(ExecuteStatement ex, Scope sc)
    {
        var spec = ex.ExecuteSpecification;
        if (spec.ExecutableEntity is ExecutableStringList sl)
        {
            var text = string.Concat(sl.Strings.Select(s => Convert.ToString(EvalValue(s, sc), Inv)));
            var inner = new Scope { Session = sc.Session, Db = sc.Db, Depth = sc.Depth + 1, Proc = sc.Proc };
            var script = Parse(text);
            foreach (var b in script.Batches) ExecList(b.Statements, inner);
            return;
        }
        var pr = (ExecutableProcedureReference)spec.ExecutableEntity;
        var name = pr.ProcedureReference?.ProcedureReference?.Name;
        if (name == null) throw new TsqlError(40000, "EXEC @variable is not supported");
        var args = new List<(string, object)>();
        foreach (var p in pr.Parameters)
        {
            object v = p.ParameterValue switch
            {
                ColumnReferenceExpression c when c.MultiPartIdentifier?.Count == 1 => c.MultiPartIdentifier.Identifiers[0].Value,
                DefaultLiteral => Default.Value,
                _ => EvalValue(p.ParameterValue, sc)
            };
            args.Add((p.Variable?.Name, v));
        }
        var ret = CallProc(name.DatabaseIdentifier?.Value, name.BaseIdentifier.Value, args, sc);
        if (spec.Variable != null) SetVar(sc, spec.Variable.Name, ret);
        if (sc.Depth == 0) Sink.ProcDone(Convert.ToInt32(ret ?? 0), false);
    }

    sealed class Default { public static readonly Default Value = new(); }

    /// <summary>Runs a stored procedure (also sp_executesql) with positional or named arguments; returns its RETURN value.</summary>
    public object CallProc(string dbName, string name, List<(string Name, object Value)> args, Scope caller)
    {
        var lname = name.ToLowerInvariant();
        if (lname == "sp_executesql")
        {
            var inner = new Scope { Session = caller.Session, Db = caller.Db, Depth = caller.Depth + 1, Proc = caller.Proc };
            var stmt = Convert.ToString(args.Count > 0 ? args[0].Value : "", Inv);
            foreach (var (n, v) in args.Skip(2)) if (n != null) inner.Vars[Translator.VarName(n)] = v is Default ? null : v;
            if (args.Count > 1 && args[1].Value is string decl && decl.Trim() != "")
                foreach (var d in SplitDecl(decl))
                {
                    var (n, ty) = d;
                    inner.Types[n] = ty;
                    if (!inner.Vars.ContainsKey(n)) inner.Vars[n] = null;
                }
            var script = Parse(stmt);
            foreach (var b in script.Batches) ExecList(b.Statements, inner);
            return 0;
        }
        if (lname is "sp_reset_connection" or "sp_set_session_context") return 0;
        var db = dbName != null ? Canon(dbName) : caller.Db;
        var text = Scalar("SELECT text FROM __procs WHERE db=@d AND name=@n", ("@d", db), ("@n", name)) as string;
        if (text == null && dbName == null)
        {
            text = Scalar("SELECT text FROM __procs WHERE db='master' AND name=@n", ("@n", name)) as string;
            if (text != null) db = "master";
        }
        if (text == null) throw new TsqlError(2812, $"Could not find stored procedure '{name}'.");
        var body = Parse(text).Batches[0].Statements.OfType<ProcedureStatementBody>().First();
        var sc = new Scope { Session = caller.Session, Db = db, Depth = caller.Depth + 1, Proc = name };
        int pos = 0;
        var named = args.Where(a => a.Name != null).ToDictionary(a => Translator.VarName(a.Name), a => a.Value, StringComparer.OrdinalIgnoreCase);
        foreach (var a in named.Keys)
            if (!body.Parameters.Any(p => Translator.VarName(p.VariableName.Value) == a))
                throw new TsqlError(8145, $"@{a} is not a parameter for procedure {name}.");
        if (args.Count(a => a.Name == null) > body.Parameters.Count)
            throw new TsqlError(8144, $"Procedure or function {name} has too many arguments specified.");
        foreach (var p in body.Parameters)
        {
            var n = Translator.VarName(p.VariableName.Value);
            var ty = Translator.TypeText(p.DataType);
            object v; bool given;
            if (pos < args.Count && args[pos].Name == null) { v = args[pos].Value; pos++; given = true; }
            else given = named.TryGetValue(n, out v);
            if (!given || v is Default)
            {
                if (p.Value == null && p.Modifier != ParameterModifier.Output && !given)
                    throw new TsqlError(201, $"Procedure or function '{name}' expects parameter '@{n}', which was not supplied.");
                v = p.Value == null ? null : EvalValue(p.Value, sc);
            }
            sc.Types[n] = ty;
            sc.Vars[n] = ConvertTo(ty, v, null);
        }
        try { ExecList(body.StatementList?.Statements ?? new List<TSqlStatement>(), sc); }
        catch (ReturnSignal r) { return r.Value ?? 0; }
        return 0;
    }

    static IEnumerable<(string, string)> SplitDecl(string decl)
    {
        int depth = 0, start = 0;
        var parts = new List<string>();
        for (int i = 0; i < decl.Length; i++)
        {
            if (decl[i] == '(') depth++;
            else if (decl[i] == ')') depth--;
            else if (decl[i] == ',' && depth == 0) { parts.Add(decl.Substring(start, i - start)); start = i + 1; }
        }
        parts.Add(decl.Substring(start));
        foreach (var p in parts)
        {
            var t = p.Trim().Split((char[])null, 2, StringSplitOptions.RemoveEmptyEntries);
            if (t.Length == 2) yield return (Translator.VarName(t[0]), t[1].Replace(" OUTPUT", "", StringComparison.OrdinalIgnoreCase).Replace(" OUT", "", StringComparison.OrdinalIgnoreCase).Trim().ToLowerInvariant());
        }
    }

    string NameOf(IdentifierOrValueExpression n, Scope sc) =>
        n.Identifier != null ? n.Identifier.Value : Convert.ToString(EvalValue(n.ValueExpression, sc), Inv);

    // A backup is a SQLite file under DATADIR/backups named after the device.
    string BackupFile(IList<DeviceInfo> devices, Scope sc)
    {
        var dev = devices.Count > 0 && devices[0].PhysicalDevice != null ? Convert.ToString(EvalValue(devices[0].PhysicalDevice, sc), Inv) : "backup";
        var name = string.Concat(Path.GetFileName(dev.Replace('\\', '/')).Select(ch => char.IsLetterOrDigit(ch) || ch is '_' or '.' or '-' ? ch : '_'));
        var dir = Path.Combine(dataDir, "backups");
        Directory.CreateDirectory(dir);
        return Path.Combine(dir, name + ".sqlite");
    }

    // Copies the tables (declared columns and rows), procedures and identity columns of one database to another.
    void CopyDb(string src, string srcSchema, string dst, string dstSchema)
    {
        var tables = Names($"SELECT name FROM {srcSchema}.sqlite_master WHERE type='table' AND substr(name,1,{src.Length + 1}) = {Translator.Q(src + ".")} COLLATE NOCASE");
        foreach (var t in tables)
        {
            var rest = t.Substring(src.Length + 1);
            var ddl = (string)Scalar($"SELECT sql FROM {srcSchema}.sqlite_master WHERE name = @n", ("@n", t));
            var to = dstSchema + "." + Translator.Br(dst + "." + rest);
            Run("CREATE TABLE " + to + " " + ddl.Substring(ddl.IndexOf('(')));
            Run("INSERT INTO " + to + " SELECT * FROM " + srcSchema + "." + Translator.Br(t));
            var ident = Scalar($"SELECT col FROM {srcSchema}.__identity WHERE tbl = @t", ("@t", t)) as string;
            if (ident != null)
            {
                if (dstSchema == "main") IdentityTrigger(dst + "." + rest, ident);
                else Scalar($"INSERT INTO {dstSchema}.__identity VALUES (@t, @c)", ("@t", dst + "." + rest), ("@c", ident));
            }
        }
        Run($"INSERT INTO {dstSchema}.__procs SELECT {Translator.Q(dst)}, name, text, crdate FROM {srcSchema}.__procs WHERE db = {Translator.Q(src)}");
    }

    void DropDatabase(string db)
    {
        foreach (var t in Names($"SELECT name FROM sqlite_master WHERE type='table' AND substr(name,1,{db.Length + 1}) = {Translator.Q(db + ".")} COLLATE NOCASE"))
        {
            Run("DROP TABLE " + Translator.Br(t));
            Scalar("DELETE FROM __identity WHERE tbl = @t", ("@t", t));
        }
        Scalar("DELETE FROM __procs WHERE db = @d", ("@d", db));
        Scalar("DELETE FROM __databases WHERE name = @d", ("@d", db));
    }
}
