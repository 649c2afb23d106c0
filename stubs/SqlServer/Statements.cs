// Stand-in for Microsoft SQL Server: SELECT/INSERT/UPDATE/DELETE/CREATE TABLE on SQLite, result typing,
// and the T-SQL functions registered in SQLite.
using System.Globalization;
using System.Numerics;
using System.Text;
using Microsoft.Data.Sqlite;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

sealed partial class Engine
{
    const ushort CmdSelect = 0xC1, CmdInsert = 0xC3, CmdDelete = 0xC4, CmdUpdate = 0xC5;

    void Select(SelectStatement s, Scope sc)
    {
        var t = new Translator(this, sc, s);
        var q = s.QueryExpression;
        if (s.Into != null) { SelectInto(s, t, sc); return; }
        var cte = s.WithCtesAndXmlNamespaces != null ? t.E(s.WithCtesAndXmlNamespaces) : "";
        var sql = cte + t.E(q);
        var first = q;
        while (true)
        {
            if (first is BinaryQueryExpression b) first = b.FirstQueryExpression;
            else if (first is QueryParenthesisExpression p) first = p.QueryExpression;
            else break;
        }
        var spec = first as QuerySpecification;
        var sets = spec?.SelectElements.OfType<SelectSetVariable>().ToList();
        using var c = Cmd(sql, t, sc);
        using var r = c.ExecuteReader();
        if (sets != null && sets.Count > 0)
        {
            long n = 0;
            while (r.Read())
            {
                n++;
                for (int i = 0; i < sets.Count; i++) SetVar(sc, sets[i].Variable.Name, r.IsDBNull(i) ? null : r.GetValue(i));
            }
            sc.Session.RowCount = n;
            return;
        }
        List<string> names = null;
        if (spec != null && spec.SelectElements.All(e => e is SelectScalarExpression))
            names = spec.SelectElements.Cast<SelectScalarExpression>().Select(e =>
                e.ColumnName?.Value ?? (e.Expression is ColumnReferenceExpression cr && cr.MultiPartIdentifier != null
                    ? cr.MultiPartIdentifier.Identifiers.Last().Value : "")).ToList();
        List<string> hints = null;
        if (spec != null && spec.SelectElements.All(e => e is SelectScalarExpression))
            hints = spec.SelectElements.Cast<SelectScalarExpression>().Select(e => TypeHint(e.Expression, sc)).ToList();
        var (cols, rows) = Read(r, names, hints);
        Sink.Result(cols, rows);
        Done(sc, CmdSelect, rows.Count);
    }

    void SelectInto(SelectStatement s, Translator t, Scope sc)
    {
        var target = t.TableName(s.Into);
        int into = s.Into.FirstTokenIndex - 1;
        while (into > 0 && s.ScriptTokenStream[into].TokenType != TSqlTokenType.Into) into--;
        t.Skip(into, s.Into.LastTokenIndex);
        var spec = s.QueryExpression as QuerySpecification;
        if (spec != null && spec.WhereClause == null && spec.SelectElements.Count == 1 && spec.SelectElements[0] is SelectStarExpression
            && spec.FromClause?.TableReferences.Count == 1 && spec.FromClause.TableReferences[0] is NamedTableReference src)
        {
            // SELECT * INTO copy FROM table: same declared columns
            var srcName = Translator.Unquote(t.TableName(src.SchemaObject));
            var ddl = Scalar("SELECT sql FROM sqlite_master WHERE type='table' AND name = @n COLLATE NOCASE", ("@n", srcName)) as string;
            if (ddl != null)
            {
                int p = ddl.IndexOf('(');
                Run("CREATE TABLE " + target + " " + ddl.Substring(p));
                var ident = Scalar("SELECT col FROM __identity WHERE tbl = @t", ("@t", srcName)) as string;
                if (ident != null) IdentityTrigger(Translator.Unquote(target), ident);
                using var ci = Cmd("INSERT INTO " + target + " SELECT * FROM " + t.TableName(src.SchemaObject), t, sc);
                Done(sc, CmdInsert, ci.ExecuteNonQuery());
                return;
            }
        }
        using var c = Cmd("CREATE TABLE " + target + " AS " + t.E(s.QueryExpression), t, sc);
        c.ExecuteNonQuery();
        Done(sc, CmdInsert, Convert.ToInt64(Scalar("SELECT count(*) FROM " + target)));
    }

    void Insert(InsertStatement s, Scope sc)
    {
        var spec = s.InsertSpecification;
        if (spec.Target is not NamedTableReference nt) throw new TsqlError(40000, "INSERT target not supported");
        var t = new Translator(this, sc, s);
        var table = t.TableName(nt.SchemaObject);
        var cols = spec.Columns.Count > 0 ? " (" + string.Join(",", spec.Columns.Select(c => Translator.Br(c.MultiPartIdentifier.Identifiers.Last().Value))) + ")" : "";
        string src;
        if (spec.InsertSource is ExecuteInsertSource) throw new TsqlError(40000, "INSERT ... EXEC is not supported by the stand-in");
        if (spec.InsertSource is ValuesInsertSource vs && vs.RowValues.Count > 0)
        {
            // datetime columns get their values as datetimes (culture-formatted text is read as SQL Server would)
            var types = ColumnTypes(table);
            var names = spec.Columns.Count > 0 ? spec.Columns.Select(c => c.MultiPartIdentifier.Identifiers.Last().Value).ToList() : types.Keys.ToList();
            src = "VALUES " + string.Join(",", vs.RowValues.Select(rv => "(" + string.Join(",", rv.ColumnValues.Select((v, i) =>
                i < names.Count && types.TryGetValue(names[i], out var ty) && IsDate(ty) && v is not NullLiteral
                    ? "tsql_convert(" + Translator.Q(ty) + "," + t.E(v) + ",NULL)" : t.E(v))) + ")"));
        }
        else src = spec.InsertSource is SelectInsertSource ss ? t.E(ss.Select) : t.E(spec.InsertSource);
        using var c = Cmd("INSERT INTO " + table + cols + " " + src, t, sc);
        var n = c.ExecuteNonQuery();
        var bare = Translator.Unquote(table.Replace("temp.", ""));
        var ident = Scalar("SELECT col FROM __identity WHERE tbl = @t", ("@t", bare)) as string;
        if (ident != null && n > 0)
            sc.Session.Identity = Scalar($"SELECT {Translator.Br(ident)} FROM {table} WHERE rowid = last_insert_rowid()");
        Done(sc, CmdInsert, n);
    }

    // Finds the FROM entry that is the UPDATE/DELETE target (by alias or by name).
    static NamedTableReference FindTarget(FromClause from, NamedTableReference target)
    {
        if (from == null) return null;
        var all = new List<NamedTableReference>();
        void Walk(TableReference r)
        {
            if (r is NamedTableReference n) all.Add(n);
            else if (r is JoinTableReference j) { Walk(j.FirstTableReference); Walk(j.SecondTableReference); }
            else if (r is JoinParenthesisTableReference p) Walk(p.Join);
        }
        foreach (var r in from.TableReferences) Walk(r);
        var tn = target.SchemaObject;
        if (tn.SchemaIdentifier == null && tn.DatabaseIdentifier == null)
        {
            var byAlias = all.FirstOrDefault(n => n.Alias != null && n.Alias.Value.Equals(tn.BaseIdentifier.Value, StringComparison.OrdinalIgnoreCase));
            if (byAlias != null) return byAlias;
        }
        return all.FirstOrDefault(n => n.SchemaObject.BaseIdentifier.Value.Equals(tn.BaseIdentifier.Value, StringComparison.OrdinalIgnoreCase)
                                       && (n.SchemaObject.DatabaseIdentifier?.Value ?? "").Equals(tn.DatabaseIdentifier?.Value ?? n.SchemaObject.DatabaseIdentifier?.Value ?? "", StringComparison.OrdinalIgnoreCase));
    }

    // UPDATE/DELETE with FROM: the target is found among the FROM tables (by alias or name); its rows are picked by
    // rowid from the joined query, and SET values are read from the same joined row.
    void Update(UpdateStatement s, Scope sc)
    {
        var spec = s.UpdateSpecification;
        if (spec.Target is not NamedTableReference nt) throw new TsqlError(40000, "UPDATE target not supported");
        var t = new Translator(this, sc, s);
        var inFrom = FindTarget(spec.FromClause, nt);
        var from = spec.FromClause != null ? string.Join(",", spec.FromClause.TableReferences.Select(t.E)) : null;
        var cond = spec.WhereClause?.SearchCondition != null ? "(" + t.E(spec.WhereClause.SearchCondition) + ")" : "1=1";
        var alias = inFrom != null ? inFrom.Alias?.Value ?? inFrom.SchemaObject.BaseIdentifier.Value : nt.Alias?.Value ?? nt.SchemaObject.BaseIdentifier.Value;
        var table = t.TableName((inFrom ?? nt).SchemaObject);
        var sets = new List<string>();
        Dictionary<string, string> types = null;
        foreach (var cl in spec.SetClauses)
        {
            if (cl is not AssignmentSetClause a || a.Column == null) throw new TsqlError(40000, "SET clause not supported");
            var col = Translator.Br(a.Column.MultiPartIdentifier.Identifiers.Last().Value);
            var cur = inFrom != null ? Translator.Br(alias) + "." + col : col;
            var v = t.E(a.NewValue);
            if (a.AssignmentKind == AssignmentKind.Equals && a.NewValue is not NullLiteral && (types ??= ColumnTypes(table)).TryGetValue(a.Column.MultiPartIdentifier.Identifiers.Last().Value, out var ty) && IsDate(ty))
                v = "tsql_convert(" + Translator.Q(ty) + "," + v + ",NULL)";
            v = a.AssignmentKind switch
            {
                AssignmentKind.Equals => v,
                AssignmentKind.AddEquals => "tsql_add(" + cur + "," + v + ")",
                AssignmentKind.SubtractEquals => cur + " - (" + v + ")",
                AssignmentKind.MultiplyEquals => cur + " * (" + v + ")",
                _ => cur + " / (" + v + ")"
            };
            if (inFrom != null) v = "(SELECT " + v + " FROM " + from + " WHERE " + cond + " AND " + Translator.Br(alias) + ".rowid = [__upd].rowid LIMIT 1)";
            sets.Add(col + " = " + v);
        }
        string sql;
        if (inFrom != null)
            sql = "UPDATE " + table + " AS [__upd] SET " + string.Join(",", sets) + " WHERE rowid IN (SELECT " + Translator.Br(alias) + ".rowid FROM " + from + " WHERE " + cond + ")";
        else
            sql = "UPDATE " + table + " AS " + Translator.Br(alias) + " SET " + string.Join(",", sets) + (from != null ? " FROM " + from : "") + " WHERE " + cond;
        using var c = Cmd(sql, t, sc);
        Done(sc, CmdUpdate, c.ExecuteNonQuery());
    }

    void Delete(DeleteStatement s, Scope sc)
    {
        var spec = s.DeleteSpecification;
        if (spec.Target is not NamedTableReference nt) throw new TsqlError(40000, "DELETE target not supported");
        var t = new Translator(this, sc, s);
        var inFrom = FindTarget(spec.FromClause, nt);
        var cond = spec.WhereClause?.SearchCondition != null ? "(" + t.E(spec.WhereClause.SearchCondition) + ")" : "1=1";
        var alias = inFrom != null ? inFrom.Alias?.Value ?? inFrom.SchemaObject.BaseIdentifier.Value : nt.Alias?.Value ?? nt.SchemaObject.BaseIdentifier.Value;
        var table = t.TableName((inFrom ?? nt).SchemaObject);
        string sql;
        if (spec.FromClause == null)
            sql = "DELETE FROM " + table + " AS " + Translator.Br(alias) + " WHERE " + cond;
        else
        {
            var from = string.Join(",", spec.FromClause.TableReferences.Select(t.E));
            if (inFrom == null) from = table + " AS " + Translator.Br(alias) + "," + from;
            sql = "DELETE FROM " + table + " WHERE rowid IN (SELECT " + Translator.Br(alias) + ".rowid FROM " + from + " WHERE " + cond + ")";
        }
        using var c = Cmd(sql, t, sc);
        Done(sc, CmdDelete, c.ExecuteNonQuery());
    }

    static bool IsDate(string ty) => ty.StartsWith("datetime") || ty.StartsWith("smalldatetime") || ty == "date";

    Dictionary<string, string> ColumnTypes(string table)
    {
        var r = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        var sch = table.StartsWith("temp.") ? "temp" : "main";
        using var c = Db.CreateCommand();
        c.CommandText = $"SELECT name, lower(type) FROM {sch}.pragma_table_info(@t)";
        c.Parameters.AddWithValue("@t", Translator.Unquote(table.Replace("temp.", "")));
        using var rd = c.ExecuteReader();
        while (rd.Read()) r[rd.GetString(0)] = rd.GetString(1);
        return r;
    }

    // ---- CREATE TABLE ---------------------------------------------------------------------------------------------
    static bool IsChar(string ty) => ty.Contains("char") || ty.Contains("text") || ty == "uniqueidentifier" || ty == "xml" || ty.StartsWith("sysname");

    string ColumnDef(ColumnDefinition cd, Translator t, bool rowidAlias, bool identityTrigger)
    {
        var name = Translator.Br(cd.ColumnIdentifier.Value);
        if (cd.ComputedColumnExpression != null) return name + " GENERATED ALWAYS AS (" + t.E(cd.ComputedColumnExpression) + ") VIRTUAL";
        var ty = Translator.TypeText(cd.DataType).Replace("(max)", ""); // SQLite takes no "(max)"; the column keeps any length
        if (rowidAlias) return name + " INTEGER PRIMARY KEY AUTOINCREMENT";
        var sb = new StringBuilder(name + " " + ty);
        foreach (var c in cd.Constraints)
        {
            if (c is NullableConstraintDefinition n && !n.Nullable && !identityTrigger) sb.Append(" NOT NULL");
            if (c is UniqueConstraintDefinition u) sb.Append(u.IsPrimaryKey ? " PRIMARY KEY" : " UNIQUE");
        }
        if (cd.DefaultConstraint != null) sb.Append(" DEFAULT (" + t.E(cd.DefaultConstraint.Expression) + ")");
        if (IsChar(ty)) sb.Append(" COLLATE TSQL_CI");
        return sb.ToString();
    }

    void CreateTable(CreateTableStatement ct, Scope sc)
    {
        var t = new Translator(this, sc, ct);
        var table = t.TableName(ct.SchemaObjectName);
        var db = ct.SchemaObjectName.DatabaseIdentifier?.Value ?? sc.Db;
        if (!ct.SchemaObjectName.BaseIdentifier.Value.StartsWith('#') && !DbExists(db))
            throw new TsqlError(2702, $"Database '{db}' does not exist.");
        var def = ct.Definition;
        var pk = def.TableConstraints.OfType<UniqueConstraintDefinition>().FirstOrDefault(u => u.IsPrimaryKey);
        var pkCols = pk?.Columns.Select(c => c.Column.MultiPartIdentifier.Identifiers.Last().Value).ToList() ?? new List<string>();
        var ident = def.ColumnDefinitions.FirstOrDefault(c => c.IdentityOptions != null);
        bool inlinePkOther = def.ColumnDefinitions.Any(c => c != ident && c.Constraints.OfType<UniqueConstraintDefinition>().Any(u => u.IsPrimaryKey));
        bool rowid = ident != null && !inlinePkOther && (pk == null || pkCols.Count == 1 && pkCols[0].Equals(ident.ColumnIdentifier.Value, StringComparison.OrdinalIgnoreCase));
        var parts = def.ColumnDefinitions.Select(cd => ColumnDef(cd, t, rowid && cd == ident, cd == ident)).ToList();
        foreach (var u in def.TableConstraints.OfType<UniqueConstraintDefinition>())
        {
            if (u == pk && rowid) continue;
            parts.Add((u.IsPrimaryKey ? "PRIMARY KEY (" : "UNIQUE (") + string.Join(",", u.Columns.Select(c => Translator.Br(c.Column.MultiPartIdentifier.Identifiers.Last().Value))) + ")");
        }
        if (Scalar($"SELECT 1 FROM {(table.StartsWith("temp.") ? "temp" : "main")}.sqlite_master WHERE type='table' AND name = @n COLLATE NOCASE", ("@n", Translator.Unquote(table.Replace("temp.", "")))) != null)
            throw new TsqlError(2714, $"There is already an object named '{ct.SchemaObjectName.BaseIdentifier.Value}' in the database.");
        Run("CREATE TABLE " + table + " (" + string.Join(", ", parts) + ")");
        if (ident != null)
        {
            var bare = Translator.Unquote(table.Replace("temp.", ""));
            Scalar("INSERT OR REPLACE INTO __identity VALUES (@t, @c)", ("@t", bare), ("@c", ident.ColumnIdentifier.Value));
            if (!rowid) IdentityTrigger(bare, ident.ColumnIdentifier.Value, table.StartsWith("temp."));
        }
    }

    void IdentityTrigger(string table, string col, bool temp = false)
    {
        var tb = Translator.Br(table); var cb = Translator.Br(col);
        Scalar("INSERT OR REPLACE INTO __identity VALUES (@t, @c)", ("@t", table), ("@c", col));
        if (Convert.ToString(Scalar($"SELECT sql FROM {(temp ? "temp" : "main")}.sqlite_master WHERE name = @n", ("@n", table))).Contains("AUTOINCREMENT")) return;
        Run($"CREATE {(temp ? "TEMP " : "")}TRIGGER {Translator.Br(table + "#identity")} AFTER INSERT ON {tb} WHEN new.{cb} IS NULL BEGIN " +
            $"UPDATE {tb} SET {cb} = (SELECT ifnull(max({cb}), 0) + 1 FROM {tb}) WHERE rowid = new.rowid; END");
    }

    // ---- results ---------------------------------------------------------------------------------------------------
    // Declared type of an expression whose SQLite result has none (GETDATE(), CONVERT, variables).
    static string TypeHint(ScalarExpression e, Scope sc)
    {
        switch (e)
        {
            case ParenthesisExpression p: return TypeHint(p.Expression, sc);
            case ConvertCall c: return Translator.TypeText(c.DataType);
            case CastCall c: return Translator.TypeText(c.DataType);
            case TryConvertCall c: return Translator.TypeText(c.DataType);
            case VariableReference v: return sc.Types.TryGetValue(Translator.VarName(v.Name), out var t) ? t : null;
            case ParameterlessCall p when p.ParameterlessCallType == ParameterlessCallType.CurrentTimestamp: return "datetime";
            case FunctionCall f:
                var n = f.FunctionName.Value.ToUpperInvariant();
                if (n is "GETDATE" or "GETUTCDATE" or "SYSDATETIME" or "DATEADD" or "EOMONTH") return "datetime";
                if (n is "COUNT" or "LEN" or "CHARINDEX" or "DATEDIFF" or "DATEPART" or "YEAR" or "MONTH" or "DAY") return "int";
                if (n is "ISNULL" or "COALESCE" && f.Parameters.Count > 0) return TypeHint(f.Parameters[0], sc);
                return null;
        }
        return null;
    }

    // GetDataTypeName drops "(p,s)"; the declared type of a plain column comes from its table.
    static string FullType(SqliteDataReader r, int i)
    {
        try
        {
            var row = r.GetSchemaTable().Rows[i];
            var t = row["BaseTableName"] as string; var col = row["BaseColumnName"] as string; var sch = row["BaseSchemaName"] as string ?? "main";
            if (t == null || col == null) return null;
            using var cmd = new SqliteCommand($"SELECT type FROM {sch}.pragma_table_info(@t) WHERE name = @c", Current);
            cmd.Parameters.AddWithValue("@t", t); cmd.Parameters.AddWithValue("@c", col);
            return cmd.ExecuteScalar() as string;
        }
        catch (Exception) { return null; }
    }

    static SqliteConnection Current;

    static (List<Col>, List<object[]>) Read(SqliteDataReader r, List<string> names, List<string> hints = null)
    {
        int n = r.FieldCount;
        var rows = new List<object[]>();
        var decl = new string[n];
        for (int i = 0; i < n; i++)
        {
            try { decl[i] = r.GetDataTypeName(i); } catch (Exception) { }
            if (decl[i] is "decimal" or "numeric") decl[i] = FullType(r, i) ?? decl[i];
            // Upper-case storage classes mean SQLite had no declared type (an expression): type from hints or values.
            if (decl[i] is "INTEGER" or "TEXT" or "REAL" or "BLOB") decl[i] = null;
            if (hints != null && hints.Count == n && hints[i] != null && decl[i] == null) decl[i] = hints[i];
        }
        while (r.Read())
        {
            var row = new object[n];
            for (int i = 0; i < n; i++) row[i] = r.IsDBNull(i) ? null : r.GetValue(i);
            rows.Add(row);
        }
        var cols = new List<Col>();
        for (int i = 0; i < n; i++)
        {
            var c = new Col { Name = names != null && names.Count == n ? names[i] : Translator.Unquote(r.GetName(i)) };
            TypeFrom(c, decl[i], rows.Select(x => x[i]));
            cols.Add(c);
        }
        return (cols, rows);
    }

    static void TypeFrom(Col c, string decl, IEnumerable<object> values)
    {
        var d = (decl ?? "").ToLowerInvariant();
        var b = d.Contains('(') ? d.Substring(0, d.IndexOf('(')).Trim() : d.Trim();
        var vals = values.Where(v => v != null).ToList();
        switch (b)
        {
            case "tinyint": c.Kind = Kind.Int1; return;
            case "smallint": c.Kind = Kind.Int2; return;
            case "int": case "integer": c.Kind = Kind.Int4; return;
            case "bigint": c.Kind = Kind.Int8; return;
            case "bit": c.Kind = Kind.Bit; return;
            case "money": case "smallmoney": c.Kind = Kind.Dec; c.Prec = 19; c.Scale = 4; return;
            case "decimal": case "numeric":
                c.Kind = Kind.Dec;
                var ps = d.Contains('(') ? d.Substring(d.IndexOf('(') + 1).TrimEnd(')').Split(',') : new string[0];
                c.Prec = ps.Length > 0 && byte.TryParse(ps[0], out var p) ? p : (byte)18;
                c.Scale = ps.Length > 1 && byte.TryParse(ps[1], out var s) ? s : (byte)0;
                return;
            case "float": case "real": case "double": c.Kind = Kind.Flt; return;
            case "datetime": case "smalldatetime": case "date": case "datetime2": c.Kind = Kind.DateTime; return;
            case "varbinary": case "binary": case "image": case "blob": case "timestamp": case "rowversion": c.Kind = Kind.VarBin; return;
        }
        if (b.Contains("char") || b.Contains("text") || b is "sysname" or "uniqueidentifier" or "xml" or "time")
        {
            c.Kind = vals.Any(v => v is string s && s.Length > 4000) ? Kind.NVarMax : Kind.NVar;
            return;
        }
        if (vals.Count == 0) { c.Kind = Kind.Int4; return; }
        if (vals.All(v => v is long)) { c.Kind = vals.All(v => (long)v is >= int.MinValue and <= int.MaxValue) ? Kind.Int4 : Kind.Int8; return; }
        if (vals.All(v => v is long or double)) { c.Kind = Kind.Flt; return; }
        if (vals.All(v => v is byte[])) { c.Kind = Kind.VarBin; return; }
        if (vals.All(v => v is string s && s.Length == 23 && s[4] == '-' && s[10] == ' ' && ToDate(s) != null)) { c.Kind = Kind.DateTime; return; }
        c.Kind = vals.Any(v => v is string s && s.Length > 4000) ? Kind.NVarMax : Kind.NVar;
    }

    // ---- values ------------------------------------------------------------------------------------------------------
    static readonly string[] DateFormats =
    {
        "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-dd", "yyyyMMdd", "yyyyMMdd HH:mm:ss",
        "dd-MM-yyyy H:mm:ss", "dd-MM-yyyy HH:mm:ss", "dd-MM-yyyy", "dd/MM/yyyy H:mm:ss", "dd/MM/yyyy HH:mm:ss", "dd/MM/yyyy",
        "d-M-yyyy H:mm:ss", "d/M/yyyy H:mm:ss", "d-M-yyyy", "d/M/yyyy", "dd-MM-yyyy h:mm:ss tt", "dd/MM/yyyy h:mm:ss tt",
        "M/d/yyyy h:mm:ss tt", "MMM d yyyy h:mmtt", "yyyy-MM-dd HH:mm"
    };

    public static DateTime? ToDate(object v)
    {
        switch (v)
        {
            case null: return null;
            case DateTime d: return d;
            case long l: return new DateTime(1900, 1, 1).AddDays(l);
            case double x: return new DateTime(1900, 1, 1).AddDays(x);
            case string s:
                s = s.Trim().Replace("a. m.", "AM").Replace("p. m.", "PM").Replace("a.m.", "AM").Replace("p.m.", "PM");
                if (DateTime.TryParseExact(s, DateFormats, Inv, DateTimeStyles.AllowWhiteSpaces, out var r)) return r;
                if (DateTime.TryParse(s, Inv, DateTimeStyles.None, out r)) return r;
                return null;
        }
        return null;
    }

    static double? ToNum(object v) => v switch
    {
        null => null,
        long l => l,
        double d => d,
        bool b => b ? 1 : 0,
        string s when double.TryParse(s.Trim(), NumberStyles.Float, Inv, out var d) => d,
        _ => null
    };

    public static object ConvertTo(string type, object v, long? style)
    {
        if (v == null || v is DBNull) return null;
        v = Store(v);
        var t = type.ToLowerInvariant();
        var b = t.Contains('(') ? t.Substring(0, t.IndexOf('(')) : t;
        switch (b)
        {
            case "int": case "bigint": case "smallint": case "tinyint":
                {
                    if (v is long) return v;
                    var n = ToNum(v) ?? throw new TsqlError(245, $"Conversion failed when converting the value '{v}' to data type {b}.");
                    return (long)Math.Truncate(n);
                }
            case "bit": { var n = v is string s && bool.TryParse(s, out var bb) ? (bb ? 1 : 0) : ToNum(v); return n == null ? v : n != 0 ? 1L : 0L; }
            case "decimal": case "numeric": case "money": case "smallmoney": case "float": case "real":
                {
                    var n = ToNum(v);
                    if (n == null) throw new TsqlError(8114, $"Error converting data type varchar to {b}.");
                    if (b is "decimal" or "numeric")
                    {
                        var ps = t.Contains('(') ? t.Substring(t.IndexOf('(') + 1).TrimEnd(')').Split(',') : new string[0];
                        var scale = ps.Length > 1 && int.TryParse(ps[1], out var sc) ? sc : 0;
                        n = Math.Round(n.Value, scale, MidpointRounding.AwayFromZero);
                        if (scale == 0) return (long)n.Value;
                    }
                    return n.Value;
                }
            case "datetime": case "smalldatetime": case "datetime2": case "date":
                {
                    var d = ToDate(v) ?? throw new TsqlError(241, "Conversion failed when converting date and/or time from character string.");
                    return b == "date" ? d.ToString("yyyy-MM-dd", Inv) : Fmt(d);
                }
            case "varbinary": case "binary": case "image":
                return v is string str ? Encoding.Latin1.GetBytes(str) : v;
        }
        if (IsChar(b))
        {
            string s;
            if (style != null && v is string && ToDate(v) is DateTime d)
                s = style switch
                {
                    103 => d.ToString("dd/MM/yyyy", Inv), 105 => d.ToString("dd-MM-yyyy", Inv), 112 => d.ToString("yyyyMMdd", Inv),
                    101 => d.ToString("MM/dd/yyyy", Inv), 108 => d.ToString("HH:mm:ss", Inv), 120 => d.ToString("yyyy-MM-dd HH:mm:ss", Inv),
                    121 => Fmt(d), 23 => d.ToString("yyyy-MM-dd", Inv), _ => (string)v
                };
            else s = v switch
            {
                double x => x.ToString("0.############", Inv),
                byte[] by => Encoding.Latin1.GetString(by),
                _ => Convert.ToString(v, Inv)
            };
            var len = t.Contains('(') && int.TryParse(t.Substring(t.IndexOf('(') + 1).TrimEnd(')'), out var l) ? l : (t.Contains("max") ? int.MaxValue : 30);
            if (b.Contains("text")) len = int.MaxValue;
            return s.Length > len ? s.Substring(0, len) : s;
        }
        return v;
    }

    static readonly Dictionary<string, System.Text.RegularExpressions.Regex> likes = new();

    static object Like(object p, object v, string esc)
    {
        if (p == null || v == null || p is DBNull || v is DBNull) return null;
        var pat = Convert.ToString(p, Inv); var key = pat + "\u0001" + esc;
        lock (likes)
        {
            if (!likes.TryGetValue(key, out var re))
            {
                var sb = new StringBuilder("^");
                for (int i = 0; i < pat.Length; i++)
                {
                    char ch = pat[i];
                    if (esc != null && esc.Length == 1 && ch == esc[0] && i + 1 < pat.Length) { sb.Append(System.Text.RegularExpressions.Regex.Escape(pat[++i].ToString())); continue; }
                    if (ch == '%') sb.Append(".*");
                    else if (ch == '_') sb.Append('.');
                    else if (ch == '[' && pat.IndexOf(']', i + 1) > i + 1)
                    {
                        int j = pat.IndexOf(']', i + 1);
                        var cls = pat.Substring(i + 1, j - i - 1);
                        sb.Append('[').Append(cls.StartsWith('^') ? "^" + cls.Substring(1).Replace("\\", "\\\\") : cls.Replace("\\", "\\\\")).Append(']');
                        i = j;
                    }
                    else sb.Append(System.Text.RegularExpressions.Regex.Escape(ch.ToString()));
                }
                sb.Append("$");
                likes[key] = re = new System.Text.RegularExpressions.Regex(sb.ToString(), System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Singleline | System.Text.RegularExpressions.RegexOptions.CultureInvariant);
            }
            return re.IsMatch(Convert.ToString(v, Inv).TrimEnd(' ')) || re.IsMatch(Convert.ToString(v, Inv)) ? 1L : 0L;
        }
    }

    static object Add(object a, object b)
    {
        if (a == null || b == null || a is DBNull || b is DBNull) return null;
        if (a is string sa && b is string sb) return sa + sb;
        if (a is byte[] ba && b is byte[] bb) return ba.Concat(bb).ToArray();
        if (a is long la && b is long lb) return la + lb;
        var na = ToNum(a); var nb = ToNum(b);
        if (na != null && nb != null) return na + nb;
        return Convert.ToString(a, Inv) + Convert.ToString(b, Inv);
    }

    static object Arith(AssignmentKind k, object a, object b)
    {
        if (a == null || b == null) return null;
        if (a is long la && b is long lb)
            return k switch { AssignmentKind.SubtractEquals => la - lb, AssignmentKind.MultiplyEquals => la * lb, _ => lb == 0 ? throw new TsqlError(8134, "Divide by zero error encountered.") : la / lb };
        var x = ToNum(a) ?? 0; var y = ToNum(b) ?? 0;
        return k switch { AssignmentKind.SubtractEquals => x - y, AssignmentKind.MultiplyEquals => x * y, _ => x / y };
    }

    void Functions()
    {
        Db.CreateFunction("tsql_getdate", () => Fmt(DateTime.Now), false);
        Db.CreateFunction("tsql_getutcdate", () => Fmt(DateTime.UtcNow), false);
        Db.CreateFunction("tsql_add", (object a, object b) => Add(a is DBNull ? null : a, b is DBNull ? null : b), true);
        Db.CreateFunction("tsql_convert", (string ty, object v, object style) => ConvertTo(ty, v is DBNull ? null : v, style is long l ? l : null), true);
        Db.CreateFunction("tsql_div", (object a, object b) =>
        {
            if (a == null || b == null || a is DBNull || b is DBNull) return null;
            if (a is long x && b is long y) return y == 0 ? throw new InvalidOperationException("Divide by zero error encountered.") : (object)(x / y);
            var d = ToNum(b) ?? 0;
            if (d == 0) throw new InvalidOperationException("Divide by zero error encountered.");
            return (ToNum(a) ?? 0) / d;
        }, true);
        // LIKE as SQL Server's: case-insensitive also outside ASCII, [abc] and [a-z] classes, optional ESCAPE.
        Db.CreateFunction("like", (object p, object v) => Like(p, v, null), true);
        Db.CreateFunction("like", (object p, object v, object e) => Like(p, v, e as string), true);
        Db.CreateFunction("tsql_datelit", (object col, object lit) =>
            col is string v && v.Length == 23 && v[4] == '-' && v[10] == ' ' && lit is string l && l.Length != 23 && ToDate(l) is DateTime d ? Fmt(d) : lit is DBNull ? null : lit, true);
        Db.CreateFunction("tsql_len", (object v) => v == null || v is DBNull ? null : (object)(long)Convert.ToString(v, Inv).TrimEnd(' ').Length, true);
        Db.CreateFunction("tsql_charindex", (string n, string h, long s) => n == null || h == null ? null : (object)(long)(h.IndexOf(n, (int)Math.Max(0, s - 1), StringComparison.OrdinalIgnoreCase) + 1), true);
        Db.CreateFunction("tsql_right", (string s, long n) => s == null ? null : n >= s.Length ? s : s.Substring(s.Length - (int)Math.Max(0, n)), true);
        Db.CreateFunction("tsql_replicate", (string s, long n) => s == null ? null : string.Concat(Enumerable.Repeat(s, (int)Math.Max(0, n))), true);
        Db.CreateFunction("tsql_serverproperty", (string p) => p?.ToLowerInvariant() switch
        {
            "instancedefaultdatapath" or "instancedefaultlogpath" => dataDir.TrimEnd('/') + "/",
            "productversion" => "15.0.2000.5", "productlevel" => "RTM", "edition" => "Developer Edition (64-bit)",
            "servername" or "machinename" => "localhost", "collation" => "SQL_Latin1_General_CP1_CI_AS", "engineedition" => "3",
            _ => null
        }, true);
        Db.CreateFunction("tsql_newid", () => Guid.NewGuid().ToString().ToUpperInvariant(), false);
        Db.CreateFunction("tsql_floor", (double x) => Math.Floor(x), true);
        Db.CreateFunction("tsql_ceiling", (double x) => Math.Ceiling(x), true);
        Db.CreateFunction("tsql_power", (double x, double y) => Math.Pow(x, y), true);
        Db.CreateFunction("tsql_sqrt", (double x) => Math.Sqrt(x), true);
        Db.CreateFunction("upper", (string s) => s?.ToUpperInvariant(), true);
        Db.CreateFunction("lower", (string s) => s?.ToLowerInvariant(), true);
        Db.CreateFunction("tsql_dateadd", (string part, long n, object d) =>
        {
            var x = ToDate(d is DBNull ? null : d);
            if (x == null) return null;
            var r = part switch
            {
                "year" or "yy" or "yyyy" => x.Value.AddYears((int)n), "month" or "mm" or "m" => x.Value.AddMonths((int)n),
                "hour" or "hh" => x.Value.AddHours(n), "minute" or "mi" or "n" => x.Value.AddMinutes(n),
                "second" or "ss" or "s" => x.Value.AddSeconds(n), "week" or "wk" or "ww" => x.Value.AddDays(7 * n),
                _ => x.Value.AddDays(n)
            };
            return Fmt(r);
        }, true);
        Db.CreateFunction("tsql_datediff", (string part, object a, object b) =>
        {
            var x = ToDate(a is DBNull ? null : a); var y = ToDate(b is DBNull ? null : b);
            if (x == null || y == null) return null;
            return (object)(part switch
            {
                "year" or "yy" or "yyyy" => (long)(y.Value.Year - x.Value.Year),
                "month" or "mm" or "m" => (long)((y.Value.Year - x.Value.Year) * 12 + y.Value.Month - x.Value.Month),
                "hour" or "hh" => (long)(y.Value - x.Value).TotalHours, "minute" or "mi" or "n" => (long)(y.Value - x.Value).TotalMinutes,
                "second" or "ss" or "s" => (long)(y.Value - x.Value).TotalSeconds,
                _ => (long)(y.Value.Date - x.Value.Date).TotalDays
            });
        }, true);
        Db.CreateFunction("tsql_datepart", (string part, object d) =>
        {
            var x = ToDate(d is DBNull ? null : d);
            if (x == null) return null;
            return (object)(long)(part switch
            {
                "year" or "yy" or "yyyy" => x.Value.Year, "month" or "mm" or "m" => x.Value.Month, "hour" or "hh" => x.Value.Hour,
                "minute" or "mi" or "n" => x.Value.Minute, "second" or "ss" or "s" => x.Value.Second,
                "weekday" or "dw" => (int)x.Value.DayOfWeek + 1, "dayofyear" or "dy" => x.Value.DayOfYear, _ => x.Value.Day
            });
        }, true);
        Db.CreateFunction("tsql_eomonth", (object d) =>
        {
            var x = ToDate(d is DBNull ? null : d);
            return x == null ? null : new DateTime(x.Value.Year, x.Value.Month, DateTime.DaysInMonth(x.Value.Year, x.Value.Month)).ToString("yyyy-MM-dd", Inv);
        }, true);
    }
}
