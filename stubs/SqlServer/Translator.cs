// Stand-in for Microsoft SQL Server: turns one T-SQL statement (ScriptDom AST) into SQLite SQL.
// Tokens are copied as they are; the nodes that differ between the two dialects are rewritten.
using System.Text;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

sealed class Translator
{
    readonly Engine en;
    readonly Scope sc;
    readonly IList<TSqlParserToken> toks;
    readonly Dictionary<int, List<TSqlFragment>> starts = new();
    readonly Dictionary<int, int> skips = new();
    readonly HashSet<TSqlFragment> active = new();
    public readonly HashSet<string> Vars = new(StringComparer.OrdinalIgnoreCase);
    readonly HashSet<string> ctes = new(StringComparer.OrdinalIgnoreCase);

    public Translator(Engine en, Scope sc, TSqlFragment root)
    {
        this.en = en; this.sc = sc; toks = root.ScriptTokenStream;
        root.Accept(new Collector(this));
    }

    public void Skip(int from, int to) { skips[from] = to; }

    sealed class Collector : TSqlFragmentVisitor
    {
        readonly Translator t;
        public Collector(Translator t) { this.t = t; }
        public override void Visit(TSqlFragment f)
        {
            if (f is CommonTableExpression cte) t.ctes.Add(cte.ExpressionName.Value);
            if (!Interesting(f) || f.FirstTokenIndex < 0) return;
            if (!t.starts.TryGetValue(f.FirstTokenIndex, out var l)) t.starts[f.FirstTokenIndex] = l = new List<TSqlFragment>();
            l.Add(f);
        }
    }

    static bool Interesting(TSqlFragment f) => f switch
    {
        NamedTableReference or ColumnReferenceExpression or FunctionCall or ConvertCall or CastCall or TryConvertCall
            or TryCastCall or TopRowFilter or GlobalVariableExpression or VariableReference or StringLiteral
            or BinaryLiteral or ParameterlessCall or LeftFunctionCall or RightFunctionCall or IIfCall
            or SelectSetVariable or BooleanComparisonExpression or ExistsPredicate => true,
        QuerySpecification q => q.TopRowFilter != null,
        BinaryExpression b => b.BinaryExpressionType is BinaryExpressionType.Add or BinaryExpressionType.Divide,
        SelectScalarExpression s => s.ColumnName != null,
        _ => false
    };

    public string E(TSqlFragment f)
    {
        if (f == null) return "";
        if (!Interesting(f) || active.Contains(f)) return Range(f.FirstTokenIndex, f.LastTokenIndex);
        active.Add(f);
        try { return " " + Handle(f) + " "; } finally { active.Remove(f); }
    }

    public string Range(int a, int b)
    {
        var sb = new StringBuilder();
        for (int i = a; i <= b; i++)
        {
            if (skips.TryGetValue(i, out var to)) { i = to; continue; }
            if (starts.TryGetValue(i, out var l))
            {
                TSqlFragment best = null;
                foreach (var f in l)
                    if (!active.Contains(f) && f.LastTokenIndex <= b && (best == null || f.LastTokenIndex > best.LastTokenIndex)) best = f;
                if (best != null) { sb.Append(E(best)); i = best.LastTokenIndex; continue; }
            }
            sb.Append(' ').Append(Tok(toks[i]));
        }
        return sb.ToString();
    }

    string Tok(TSqlParserToken t)
    {
        switch (t.TokenType)
        {
            case TSqlTokenType.WhiteSpace: case TSqlTokenType.SingleLineComment: case TSqlTokenType.MultilineComment:
            case TSqlTokenType.EndOfFile: case TSqlTokenType.Semicolon: return "";
            case TSqlTokenType.Exists: return ""; // written by the ExistsPredicate handler
            case TSqlTokenType.QuotedIdentifier: return Br(Unquote(t.Text));
            case TSqlTokenType.Identifier: return Br(t.Text);
            case TSqlTokenType.UnicodeStringLiteral: return t.Text.Substring(1);
            case TSqlTokenType.Variable: Vars.Add(VarName(t.Text)); return "@" + VarName(t.Text);
            default: return t.Text;
        }
    }

    public static string Unquote(string s) =>
        s.Length >= 2 && (s[0] == '[' || s[0] == '"') ? s.Substring(1, s.Length - 2).Replace("]]", "]").Replace("\"\"", "\"") : s;
    public static string Br(string s) => "[" + s.Replace("]", "]]") + "]";
    public static string Q(string s) => s == null ? "NULL" : "'" + s.Replace("'", "''") + "'";
    public static string VarName(string v) => v.TrimStart('@').ToLowerInvariant();

    string Args(IList<ScalarExpression> ps) => string.Join(",", ps.Select(E));

    string Handle(TSqlFragment f)
    {
        switch (f)
        {
            case NamedTableReference t:
                return TableSource(t.SchemaObject) + " AS " + Br(t.Alias?.Value ?? t.SchemaObject.BaseIdentifier.Value);
            case ColumnReferenceExpression c:
                {
                    var ids = c.MultiPartIdentifier?.Identifiers;
                    if (c.ColumnType == ColumnType.Wildcard)
                        return ids == null || ids.Count == 0 ? "*" : Br(ids[ids.Count - 1].Value) + ".*";
                    if (ids == null || ids.Count == 0) return "NULL";
                    var col = Br(ids[ids.Count - 1].Value);
                    return ids.Count >= 2 ? Br(ids[ids.Count - 2].Value) + "." + col : col;
                }
            case StringLiteral s: return Q(s.Value);
            case BinaryLiteral b: return "X'" + (b.Value.Length > 2 ? b.Value.Substring(2) : "") + "'";
            case VariableReference v: Vars.Add(VarName(v.Name)); return "@" + VarName(v.Name);
            case GlobalVariableExpression g:
                switch (g.Name.ToUpperInvariant())
                {
                    case "@@IDENTITY": Vars.Add("__identity"); return "@__identity";
                    case "@@ROWCOUNT": Vars.Add("__rowcount"); return "@__rowcount";
                    case "@@ERROR": Vars.Add("__error"); return "@__error";
                    case "@@SPID": return sc.Session.Spid.ToString();
                    case "@@VERSION": return Q("Microsoft SQL Server 2019 (RTM) - 15.0.2000.5 (stand-in on SQLite)");
                    case "@@SERVERNAME": return Q("localhost");
                    case "@@TRANCOUNT": return "0";
                    case "@@FETCH_STATUS": return "-1";
                    default: return "NULL";
                }
            case ParameterlessCall p:
                return p.ParameterlessCallType == ParameterlessCallType.CurrentTimestamp ? "tsql_getdate()" : Q(sc.Session.User);
            case TopRowFilter: return "";
            case QuerySpecification q:
                {
                    var top = q.TopRowFilter.Expression;
                    return Range(q.FirstTokenIndex, q.LastTokenIndex) + " LIMIT (" + E(top) + ")";
                }
            case BinaryExpression { BinaryExpressionType: BinaryExpressionType.Divide } d:
                return "tsql_div(" + E(d.FirstExpression) + "," + E(d.SecondExpression) + ")";
            case BinaryExpression b:
                if (b.FirstExpression is IntegerLiteral or NumericLiteral && b.SecondExpression is IntegerLiteral or NumericLiteral)
                    return "(" + E(b.FirstExpression) + " + " + E(b.SecondExpression) + ")";
                return "tsql_add(" + E(b.FirstExpression) + "," + E(b.SecondExpression) + ")";
            case BooleanComparisonExpression c:
                {
                    var op = c.ComparisonType switch
                    {
                        BooleanComparisonType.Equals => "=",
                        BooleanComparisonType.NotEqualToBrackets or BooleanComparisonType.NotEqualToExclamation => "<>",
                        BooleanComparisonType.GreaterThan => ">",
                        BooleanComparisonType.LessThan => "<",
                        BooleanComparisonType.GreaterThanOrEqualTo or BooleanComparisonType.NotLessThan => ">=",
                        BooleanComparisonType.LessThanOrEqualTo or BooleanComparisonType.NotGreaterThan => "<=",
                        _ => throw new TsqlError(102, "Comparison not supported")
                    };
                    string a = E(c.FirstExpression), b = E(c.SecondExpression);
                    // a date written as text against a datetime column compares as a datetime (decided per row, at run time)
                    if (c.FirstExpression is ColumnReferenceExpression && c.SecondExpression is StringLiteral or VariableReference) b = "tsql_datelit(" + a + "," + b + ")";
                    else if (c.SecondExpression is ColumnReferenceExpression && c.FirstExpression is StringLiteral or VariableReference) a = "tsql_datelit(" + b + "," + a + ")";
                    return a + " " + op + " " + b + " COLLATE TSQL_CI";
                }
            case SelectScalarExpression s:
                return E(s.Expression) + " AS " + Br(s.ColumnName.Value);
            case SelectSetVariable sv:
                if (sv.AssignmentKind == AssignmentKind.AddEquals)
                    return "tsql_add(" + E(sv.Variable) + "," + E(sv.Expression) + ")";
                return E(sv.Expression);
            case ExistsPredicate ep: return "EXISTS (" + E(ep.Subquery.QueryExpression) + ")";
            case IIfCall i: return "iif(" + E(i.Predicate) + "," + E(i.ThenExpression) + "," + E(i.ElseExpression) + ")";
            case LeftFunctionCall l: return "substr(" + E(l.Parameters[0]) + ",1," + E(l.Parameters[1]) + ")";
            case RightFunctionCall r: return "tsql_right(" + E(r.Parameters[0]) + "," + E(r.Parameters[1]) + ")";
            case ConvertCall cv: return "tsql_convert(" + Q(TypeText(cv.DataType)) + "," + E(cv.Parameter) + "," + (cv.Style != null ? E(cv.Style) : "NULL") + ")";
            case TryConvertCall tc: return "tsql_convert(" + Q(TypeText(tc.DataType)) + "," + E(tc.Parameter) + "," + (tc.Style != null ? E(tc.Style) : "NULL") + ")";
            case CastCall cc: return "tsql_convert(" + Q(TypeText(cc.DataType)) + "," + E(cc.Parameter) + ",NULL)";
            case TryCastCall tcc: return "tsql_convert(" + Q(TypeText(tcc.DataType)) + "," + E(tcc.Parameter) + ",NULL)";
            case FunctionCall fc: return Function(fc);
        }
        throw new InvalidOperationException(f.GetType().Name);
    }

    string Function(FunctionCall f)
    {
        var name = f.FunctionName.Value.ToUpperInvariant();
        var ps = f.Parameters;
        string A(int i) => i < ps.Count ? E(ps[i]) : "NULL";
        string Part() => Q(ps[0] is ColumnReferenceExpression c ? c.MultiPartIdentifier.Identifiers.Last().Value.ToLowerInvariant() : ps[0] is IdentifierLiteral il ? il.Value.ToLowerInvariant() : "day");
        switch (name)
        {
            case "GETDATE": case "SYSDATETIME": case "CURRENT_TIMESTAMP": return "tsql_getdate()";
            case "GETUTCDATE": case "SYSUTCDATETIME": return "tsql_getutcdate()";
            case "ISNULL": return "ifnull(" + A(0) + "," + A(1) + ")";
            case "LEN": return "tsql_len(" + A(0) + ")";
            case "DATALENGTH": return "length(" + A(0) + ")";
            case "SUBSTRING": return "substr(" + A(0) + "," + A(1) + "," + A(2) + ")";
            case "CHARINDEX": return "tsql_charindex(" + A(0) + "," + A(1) + "," + (ps.Count > 2 ? A(2) : "1") + ")";
            case "SCOPE_IDENTITY": case "IDENT_CURRENT": Vars.Add("__identity"); return "@__identity";
            case "ERROR_MESSAGE": Vars.Add("__error_message"); return "@__error_message";
            case "ERROR_NUMBER": Vars.Add("__error"); return "@__error";
            case "DB_NAME":
                return ps.Count == 0 ? Q(sc.Db) : "(SELECT name FROM main.__databases WHERE dbid = " + A(0) + ")";
            case "DB_ID":
                return "(SELECT dbid FROM main.__databases WHERE name = " + (ps.Count == 0 ? Q(sc.Db) : A(0)) + " COLLATE TSQL_CI)";
            case "OBJECT_ID": return ObjectId(ps[0]);
            case "DATEADD": return "tsql_dateadd(" + Part() + "," + A(1) + "," + A(2) + ")";
            case "DATEDIFF": return "tsql_datediff(" + Part() + "," + A(1) + "," + A(2) + ")";
            case "DATEPART": case "DATENAME": return "tsql_datepart(" + Part() + "," + A(1) + ")";
            case "YEAR": case "MONTH": case "DAY": return "tsql_datepart(" + Q(name.ToLowerInvariant()) + "," + A(0) + ")";
            case "EOMONTH": return "tsql_eomonth(" + A(0) + ")";
            case "REPLICATE": return "tsql_replicate(" + A(0) + "," + A(1) + ")";
            case "SPACE": return "tsql_replicate(' '," + A(0) + ")";
            case "NEWID": return "tsql_newid()";
            case "FLOOR": case "CEILING": case "POWER": case "SQRT": return "tsql_" + name.ToLowerInvariant() + "(" + Args(ps) + ")";
            case "COUNT_BIG": name = "COUNT"; break;
            case "HOST_NAME": return Q(sc.Session.Host);
            case "APP_NAME": return Q(sc.Session.App);
            case "SUSER_SNAME": case "SUSER_NAME": case "USER_NAME": return Q(sc.Session.User);
            case "SERVERPROPERTY": return "tsql_serverproperty(" + A(0) + ")";
            case "STR": return "tsql_convert('varchar'," + A(0) + ",NULL)";
        }
        var inner = ps.Count == 1 && ps[0] is ColumnReferenceExpression { ColumnType: ColumnType.Wildcard } ? "*" : Args(ps);
        var s = name.ToLowerInvariant() + "(" + (f.UniqueRowFilter == UniqueRowFilter.Distinct ? "DISTINCT " : "") + inner + ")";
        if (f.OverClause != null) s += " " + Range(f.OverClause.FirstTokenIndex, f.OverClause.LastTokenIndex);
        return s;
    }

    string ObjectId(ScalarExpression arg)
    {
        if (arg is not StringLiteral lit) return "NULL";
        var parts = lit.Value.Split('.').Select(Unquote).ToArray();
        var b = parts[^1];
        if (b.StartsWith('#')) return "(SELECT rowid FROM temp.sqlite_master WHERE type='table' AND name = " + Q(TempName(b)) + " COLLATE NOCASE)";
        var db = parts.Length >= 3 && parts[^3] != "" ? en.Canon(parts[^3]) : sc.Db;
        return "coalesce((SELECT rowid FROM main.sqlite_master WHERE type='table' AND name = " + Q(db + "." + b) +
               " COLLATE NOCASE),(SELECT rowid + 1000000 FROM main.__procs WHERE db = " + Q(db) + " AND name = " + Q(b) + "))";
    }

    public string TempName(string b) => b + "_" + sc.Session.Spid;

    public string TableName(SchemaObjectName n)
    {
        var b = n.BaseIdentifier.Value;
        if (b.StartsWith('#')) return "temp." + Br(TempName(b));
        return Br(en.Canon(n.DatabaseIdentifier?.Value ?? sc.Db) + "." + b);
    }

    static readonly HashSet<string> sysNames = new(StringComparer.OrdinalIgnoreCase) { "sysprocesses", "sysdatabases", "sysobjects", "syscolumns" };

    public string TableSource(SchemaObjectName n)
    {
        var sch = n.SchemaIdentifier?.Value;
        var b = n.BaseIdentifier.Value;
        if (sch == null && n.DatabaseIdentifier == null && ctes.Contains(b)) return Br(b);
        if (sch != null && (sch.Equals("sys", StringComparison.OrdinalIgnoreCase) || sch.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase))
            || (sch == null || sch.Equals("dbo", StringComparison.OrdinalIgnoreCase)) && sysNames.Contains(b))
        {
            var s = en.SysSource(en.Canon(n.DatabaseIdentifier?.Value ?? sc.Db), sch ?? "sys", b);
            if (s != null) return s;
        }
        return TableName(n);
    }

    public static string TypeText(DataTypeReference d)
    {
        switch (d)
        {
            case SqlDataTypeReference s:
                {
                    var name = s.SqlDataTypeOption.ToString().ToLowerInvariant();
                    var nums = s.Parameters.Where(p => p is IntegerLiteral or MaxLiteral).Select(p => p is MaxLiteral ? "max" : p.Value).ToList();
                    return nums.Count > 0 && nums.Count == s.Parameters.Count ? name + "(" + string.Join(",", nums) + ")" : name;
                }
            case UserDataTypeReference u:
                return u.Name.BaseIdentifier.Value.ToLowerInvariant() == "sysname" ? "nvarchar(128)" : u.Name.BaseIdentifier.Value.ToLowerInvariant();
            default: return "nvarchar";
        }
    }
}
