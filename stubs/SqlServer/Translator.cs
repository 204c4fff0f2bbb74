// Stand-in for SQL Server (see README): renders a parsed T-SQL statement as SQLite SQL, and infers T-SQL result types.
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

/// <summary>Renders T-SQL fragments as SQLite text by copying tokens and replacing the constructs SQLite lacks.</summary>
public sealed class Translator
{
    readonly IList<TSqlParserToken> toks;
    readonly Session ses;
    readonly Dictionary<int, List<Override>> overrides = new();
    readonly HashSet<Override> active = new();
    readonly Dictionary<string, QuerySpecification> applies = new(StringComparer.OrdinalIgnoreCase);
    public readonly HashSet<string> SystemTables = new(StringComparer.OrdinalIgnoreCase);
    /// <summary>Trigger pseudo-tables (inserted, deleted): name, SQLite row source and the table they mirror.</summary>
    public readonly Dictionary<string, (string Sql, TableDef Table)> Pseudo = new(StringComparer.OrdinalIgnoreCase);

    sealed class Override { public int Start, End; public Func<string> Render; }

    public Translator(IList<TSqlParserToken> toks, Session ses, TSqlFragment root)
    {
        this.toks = toks; this.ses = ses;
        root.Accept(new NamedCollector(this));
        root.Accept(new Collector(this));
    }

    void Add(TSqlFragment f, Func<string> r) => Add(f.FirstTokenIndex, f.LastTokenIndex, r);
    void Add(int s, int e, Func<string> r)
    {
        if (!overrides.TryGetValue(s, out var l)) overrides[s] = l = new List<Override>();
        l.Add(new Override { Start = s, End = e, Render = r });
        l.Sort((a, b) => b.End.CompareTo(a.End));
    }

    public string R(TSqlFragment f) => f == null ? "" : R(f.FirstTokenIndex, f.LastTokenIndex);

    public string R(int from, int to)
    {
        var sb = new StringBuilder();
        for (int i = from; i <= to; i++)
        {
            if (overrides.TryGetValue(i, out var list))
            {
                var o = list.FirstOrDefault(x => x.End <= to && !active.Contains(x));
                if (o != null)
                {
                    active.Add(o);
                    try { sb.Append(' ').Append(o.Render()).Append(' '); }
                    finally { active.Remove(o); }
                    i = o.End;
                    continue;
                }
            }
            // T-SQL ends a number at its first letter ("= 1AND x"); SQLite needs them apart.
            var t = Token(i);
            if (sb.Length > 0 && t.Length > 0 && char.IsLetterOrDigit(sb[sb.Length - 1]) && char.IsLetterOrDigit(t[0])) sb.Append(' ');
            sb.Append(t);
        }
        return sb.ToString();
    }

    static readonly Regex DateLit = new(@"^(\d{8} \d{1,2}:\d{2}(:\d{2}(\.\d{1,3})?)?|\d{4}-\d{2}-\d{2}([ T]\d{1,2}:\d{2}(:\d{2}(\.\d{1,7})?)?)?)$");

    /// <summary>A string literal's SQLite form; dates in SQL Server's literal forms become the stored form.</summary>
    public static string StringLit(string value)
    {
        if (value.Length >= 8 && value.Length <= 27 && DateLit.IsMatch(value) && Conv.TryDate(value, out var d)) value = Conv.DateText(d);
        return "'" + value.Replace("'", "''") + "'";
    }

    static readonly HashSet<string> SqliteReserved = new(StringComparer.OrdinalIgnoreCase)
        { "AUTOINCREMENT", "DEFERRABLE", "FILTER", "GLOB", "INDEXED", "LIMIT", "NATURAL", "NOTHING", "NOTNULL", "REGEXP", "RETURNING", "WINDOW", "ISNULL" };

    string Token(int i)
    {
        var t = toks[i];
        switch (t.TokenType)
        {
            case TSqlTokenType.WhiteSpace: case TSqlTokenType.SingleLineComment: case TSqlTokenType.MultilineComment: return " ";
            case TSqlTokenType.Semicolon: return " ";
            case TSqlTokenType.UnicodeStringLiteral:
            case TSqlTokenType.AsciiStringLiteral:
            {
                var s = t.Text;
                if (s.StartsWith('N') || s.StartsWith('n')) s = s.Substring(1);
                return StringLit(s.Substring(1, s.Length - 2).Replace("''", "'"));
            }
            case TSqlTokenType.Insert:
            {
                int j = i + 1;
                while (j < toks.Count && toks[j].TokenType is TSqlTokenType.WhiteSpace or TSqlTokenType.SingleLineComment or TSqlTokenType.MultilineComment) j++;
                return j < toks.Count && toks[j].TokenType == TSqlTokenType.Into ? "INSERT" : "INSERT INTO";
            }
            case TSqlTokenType.Identifier when SqliteReserved.Contains(t.Text):
            {
                int j = i + 1;
                while (j < toks.Count && toks[j].TokenType == TSqlTokenType.WhiteSpace) j++;
                return j < toks.Count && toks[j].TokenType == TSqlTokenType.LeftParenthesis ? t.Text : TableDef.Q(t.Text);
            }
            default:
                if (t.Text.Length >= 2 && t.Text[0] == '0' && (t.Text[1] == 'x' || t.Text[1] == 'X') && t.TokenType != TSqlTokenType.Identifier)
                    return "X'" + (t.Text.Length % 2 == 1 ? "0" : "") + t.Text.Substring(2) + "'";
                return t.Text;
        }
    }

    // ---- correlated derived tables and APPLY ----

    readonly Dictionary<string, NamedTableReference> named = new(StringComparer.OrdinalIgnoreCase);
    readonly Dictionary<QueryDerivedTable, List<(string Alias, NamedTableReference Table)>> freeMemo = new();

    sealed class NamedCollector : TSqlFragmentVisitor
    {
        readonly Translator tr;
        public NamedCollector(Translator tr) { this.tr = tr; }
        public override void Visit(NamedTableReference node)
        {
            var key = node.Alias?.Value ?? node.SchemaObject.BaseIdentifier.Value;
            if (!tr.named.ContainsKey(key)) tr.named[key] = node;
        }
    }

    sealed class AliasUse : TSqlFragmentVisitor
    {
        public readonly HashSet<string> Defined = new(StringComparer.OrdinalIgnoreCase), Used = new(StringComparer.OrdinalIgnoreCase);
        public override void Visit(NamedTableReference node) { Defined.Add(node.Alias?.Value ?? node.SchemaObject.BaseIdentifier.Value); if (node.Alias != null) Defined.Add(node.SchemaObject.BaseIdentifier.Value); }
        public override void Visit(QueryDerivedTable node) { if (node.Alias != null) Defined.Add(node.Alias.Value); }
        public override void Visit(ColumnReferenceExpression node)
        {
            var ids = node.MultiPartIdentifier?.Identifiers;
            if (ids != null && ids.Count >= 2) Used.Add(ids[^2].Value);
        }
    }

    /// <summary>Outer tables a derived table refers to (SQLite allows no correlated FROM subquery).</summary>
    public List<(string Alias, NamedTableReference Table)> Free(QueryDerivedTable d)
    {
        if (freeMemo.TryGetValue(d, out var f)) return f;
        var v = new AliasUse();
        d.QueryExpression.Accept(v);
        f = v.Used.Where(a => !v.Defined.Contains(a) && !applies.ContainsKey(a) && !Pseudo.ContainsKey(a)
                              && named.TryGetValue(a, out var n) && !(n.FirstTokenIndex >= d.FirstTokenIndex && n.LastTokenIndex <= d.LastTokenIndex))
                  .Select(a => (a, named[a])).ToList();
        freeMemo[d] = f;
        return f;
    }

    static string Key(string alias) => TableDef.Q("__k_" + alias);

    /// <summary>The join condition tying a decorrelated derived table to its outer rows, or null.</summary>
    public string JoinPredicates(QueryDerivedTable d)
    {
        var free = Free(d);
        if (free.Count == 0 || d.Alias == null) return null;
        return string.Join(" AND ", free.Select(f => Ident(d.Alias) + "." + Key(f.Alias) + " = " + TableDef.Q(f.Alias) + ".rowid"));
    }

    // ---- overrides ----

    sealed class Collector : TSqlFragmentVisitor
    {
        readonly Translator tr;
        public Collector(Translator tr) { this.tr = tr; }

        public override void Visit(QuerySpecification node)
        {
            tr.Add(node, () => tr.RenderQuery(node));
            tr.specOverrides[node] = tr.overrides[node.FirstTokenIndex].First(o => o.End == node.LastTokenIndex);
        }

        public override void Visit(FunctionCall node)
        {
            var name = node.FunctionName.Value.ToUpperInvariant();
            if (node.CallTarget != null) return;
            switch (name)
            {
                case "ISNULL":
                    tr.Add(node, () => "ifnull(" + tr.R(node.Parameters[0]) + ", " + tr.R(node.Parameters[1]) + ")");
                    break;
                case "DATEADD": case "DATEDIFF": case "DATEPART": case "DATENAME":
                    tr.Add(node, () => "__" + name.ToLowerInvariant() + "('" + PartName(node.Parameters[0]) + "'" +
                                       string.Concat(node.Parameters.Skip(1).Select(p => ", " + tr.R(p))) + ")");
                    break;
                case "COUNT_BIG":
                    tr.Add(node.FunctionName, () => "count");
                    break;
            }
        }

        static string PartName(ScalarExpression e) => e switch
        {
            ColumnReferenceExpression c => c.MultiPartIdentifier.Identifiers.Last().Value,
            Literal l => l.Value,
            _ => e.ToString(),
        };

        public override void Visit(BinaryExpression node)
        {
            static bool Str(ScalarExpression e) => e is StringLiteral || (e is CastCall c && ColType.From(c.DataType).IsString)
                || (e is ConvertCall v && ColType.From(v.DataType).IsString) || (e is BinaryExpression b && b.BinaryExpressionType == BinaryExpressionType.Add && (Str(b.FirstExpression) || Str(b.SecondExpression)))
                || (e is ParenthesisExpression p && Str(p.Expression));
            if (node.BinaryExpressionType != BinaryExpressionType.Add) return;
            if (Str(node.FirstExpression) || Str(node.SecondExpression))
                tr.Add(node, () => "(" + tr.R(node.FirstExpression) + " || " + tr.R(node.SecondExpression) + ")");
            else
                tr.Add(node, () => tr.QuickType(node.FirstExpression)?.IsString == true || tr.QuickType(node.SecondExpression)?.IsString == true
                    ? "(" + tr.R(node.FirstExpression) + " || " + tr.R(node.SecondExpression) + ")"
                    : tr.R(node.FirstTokenIndex, node.LastTokenIndex));
        }

        public override void Visit(InsertSpecification node)
        {
            if (node.InsertSource is not ValuesInsertSource vs || node.Target is not NamedTableReference nt) return;
            foreach (var row in vs.RowValues)
                for (int i = 0; i < row.ColumnValues.Count; i++)
                    if (node.Columns.Count > 0) { if (i < node.Columns.Count) tr.DateInto(row.ColumnValues[i], nt.SchemaObject, node.Columns[i].MultiPartIdentifier.Identifiers[^1].Value); }
                    else tr.DateInto(row.ColumnValues[i], nt.SchemaObject, null, i);
        }

        public override void Visit(UpdateSpecification node)
        {
            if (node.Target is not NamedTableReference nt) return;
            foreach (var sc in node.SetClauses.OfType<AssignmentSetClause>())
                if (sc.Column != null) tr.DateInto(sc.NewValue, tr.named.TryGetValue(nt.SchemaObject.BaseIdentifier.Value, out var real) ? real.SchemaObject : nt.SchemaObject, sc.Column.MultiPartIdentifier.Identifiers[^1].Value);
        }

        public override void Visit(BooleanComparisonExpression node) { tr.DateLiteral(node.FirstExpression, node.SecondExpression); tr.DateLiteral(node.SecondExpression, node.FirstExpression); }
        public override void Visit(BooleanTernaryExpression node) { tr.DateLiteral(node.SecondExpression, node.FirstExpression); tr.DateLiteral(node.ThirdExpression, node.FirstExpression); }
        public override void Visit(CastCall node) => tr.Add(node, () => tr.RenderCast(node.Parameter, node.DataType));
        public override void Visit(LeftFunctionCall node) => tr.Add(node, () => "left(" + string.Join(", ", node.Parameters.Select(tr.R)) + ")");
        public override void Visit(RightFunctionCall node) => tr.Add(node, () => "right(" + string.Join(", ", node.Parameters.Select(tr.R)) + ")");
        public override void Visit(ConvertCall node) => tr.Add(node, () => tr.RenderCast(node.Parameter, node.DataType));
        public override void Visit(TryCastCall node) => tr.Add(node, () => tr.RenderCast(node.Parameter, node.DataType));

        public override void Visit(GlobalVariableExpression node)
        {
            var n = node.Name.ToUpperInvariant();
            tr.Add(node, () => n switch
            {
                "@@ROWCOUNT" => "__rowcount()",
                "@@TRANCOUNT" => "__trancount()",
                "@@IDENTITY" => "scope_identity()",
                "@@VERSION" => "'Microsoft SQL Server stand-in (SQLite)'",
                "@@SPID" => "__spid()",
                "@@ERROR" => "0",
                _ => throw new SqlError(137, $"Must declare the scalar variable \"{node.Name}\"."),
            });
        }

        public override void Visit(SchemaObjectName node)
        {
            tr.Add(node, () => tr.TableName(node));
        }

        public override void Visit(NamedTableReference node)
        {
            tr.Add(node, () =>
            {
                if (node.SchemaObject.SchemaIdentifier == null && tr.Pseudo.TryGetValue(node.SchemaObject.BaseIdentifier.Value, out var ps))
                    return "(" + ps.Sql + ") AS " + (node.Alias != null ? Ident(node.Alias) : node.SchemaObject.BaseIdentifier.Value);
                return tr.TableName(node.SchemaObject) + (node.Alias != null ? " AS " + Ident(node.Alias) : "");
            });
        }

        public override void Visit(UnqualifiedJoin node)
        {
            var apply = node.UnqualifiedJoinType is UnqualifiedJoinType.OuterApply or UnqualifiedJoinType.CrossApply;
            if (node.UnqualifiedJoinType == UnqualifiedJoinType.OuterApply && node.SecondTableReference is QueryDerivedTable qd
                && qd.QueryExpression is QuerySpecification qs && qd.Alias != null && qs.TopRowFilter != null)
            {
                // OUTER APPLY (SELECT TOP n ...): its columns become scalar subqueries
                tr.applies[qd.Alias.Value] = qs;
                tr.Add(node, () => tr.R(node.FirstTableReference));
            }
            else if (apply || (node.UnqualifiedJoinType == UnqualifiedJoinType.CrossJoin && node.SecondTableReference is QueryDerivedTable))
            {
                // APPLY and correlated derived tables: a join on the outer rows' rowid
                tr.Add(node, () =>
                {
                    var preds = node.SecondTableReference is QueryDerivedTable d ? tr.JoinPredicates(d) : null;
                    var kw = node.UnqualifiedJoinType == UnqualifiedJoinType.OuterApply ? " LEFT JOIN " : " INNER JOIN ";
                    return tr.R(node.FirstTableReference) + kw + tr.R(node.SecondTableReference) + " ON " + (preds ?? "1 = 1");
                });
            }
        }

        public override void Visit(QualifiedJoin node)
        {
            tr.Add(node, () =>
            {
                var preds = string.Join(" AND ", new[] { node.FirstTableReference, node.SecondTableReference }.OfType<QueryDerivedTable>()
                    .Select(tr.JoinPredicates).Where(p => p != null));
                if (preds.Length == 0) return tr.R(node.FirstTokenIndex, node.LastTokenIndex);
                return tr.R(node.FirstTableReference) + " " + tr.R(node.FirstTableReference.LastTokenIndex + 1, node.SecondTableReference.FirstTokenIndex - 1)
                       + " " + tr.R(node.SecondTableReference) + " ON (" + tr.R(node.SearchCondition) + ") AND " + preds;
            });
        }

        public override void Visit(QueryDerivedTable node)
        {
            if (node.Alias == null || node.QueryExpression is not QuerySpecification qs) return;
            tr.Add(node, () =>
            {
                var free = tr.Free(node);
                if (free.Count == 0) return tr.R(node.FirstTokenIndex, node.LastTokenIndex);
                return "(" + tr.RenderQuery(qs, null, free) + ") AS " + Ident(node.Alias);
            });
        }

        public override void Visit(ColumnReferenceExpression node)
        {
            var ids = node.MultiPartIdentifier?.Identifiers;
            if (ids == null) return;
            if (ids.Count == 2 && node.ColumnType == ColumnType.Regular)
                tr.Add(node, () => tr.applies.TryGetValue(ids[0].Value, out var qs)
                                   && !(node.FirstTokenIndex >= qs.FirstTokenIndex && node.LastTokenIndex <= qs.LastTokenIndex)
                    ? tr.ApplyColumn(qs, ids[1].Value) : Ident(ids[0]) + "." + Ident(ids[1]));
            else if (ids.Count > 2)
                tr.Add(node, () => string.Join(".", ids.Skip(ids.Count - 2).Select(Ident)));
        }

        public override void Visit(QueryParenthesisExpression node) { }
    }

    /// <summary>The type of an expression from the tables the statement names (no scopes needed).</summary>
    public ColType QuickType(ScalarExpression e)
    {
        while (e is ParenthesisExpression p) e = p.Expression;
        if (e is ColumnReferenceExpression c && c.MultiPartIdentifier?.Identifiers is { Count: > 0 } ids)
        {
            if (ids.Count >= 2 && named.TryGetValue(ids[^2].Value, out var n)) return ses.LookupTable(n.SchemaObject)?.Col(ids[^1].Value)?.Type;
            if (ids.Count == 1) return named.Values.Select(x => ses.LookupTable(x.SchemaObject)?.Col(ids[0].Value)?.Type).FirstOrDefault(x => x != null);
            return null;
        }
        if (e is BinaryExpression b && b.BinaryExpressionType == BinaryExpressionType.Add)
            return QuickType(b.FirstExpression)?.IsString == true || QuickType(b.SecondExpression)?.IsString == true ? ColType.NVar(4000) : null;
        if (e is FunctionCall f && f.FunctionName.Value.Equals("ISNULL", StringComparison.OrdinalIgnoreCase) && f.Parameters.Count > 0) return QuickType(f.Parameters[0]);
        return Infer(e, new Scope());
    }

    /// <summary>A string literal stored into a datetime column is read as a date.</summary>
    void DateInto(ScalarExpression value, SchemaObjectName table, string column, int ordinal = -1)
    {
        if (value is not StringLiteral sl) return;
        Add(value, () =>
        {
            var t = ses.LookupTable(table);
            var col = column != null ? t?.Col(column) : t != null && ordinal < t.Columns.Count ? t.Columns[ordinal] : null;
            if (col?.Type.T == SqlType.DateTime && Conv.TryDate(sl.Value, out var d)) return "'" + Conv.DateText(d) + "'";
            if (col?.Type.T == SqlType.DateTime && sl.Value.Trim().Length > 0) throw new SqlError(241, "Conversion failed when converting date and/or time from character string.");
            return StringLit(sl.Value);
        });
    }

    /// <summary>A string literal compared with a datetime column is read as a date in any of SQL Server's literal forms.</summary>
    void DateLiteral(ScalarExpression lit, ScalarExpression other)
    {
        while (other is ParenthesisExpression p) other = p.Expression;
        if (lit is not StringLiteral sl || other is not ColumnReferenceExpression c) return;
        Add(lit, () =>
        {
            var ids = c.MultiPartIdentifier?.Identifiers;
            TableDef t = null;
            if (ids?.Count >= 2 && named.TryGetValue(ids[^2].Value, out var n)) t = ses.LookupTable(n.SchemaObject);
            var col = ids == null ? null : t != null ? t.Col(ids[^1].Value)
                : named.Values.Select(x => ses.LookupTable(x.SchemaObject)?.Col(ids[^1].Value)).FirstOrDefault(x => x != null);
            if (col?.Type.T == SqlType.DateTime && Conv.TryDate(sl.Value, out var d)) return "'" + Conv.DateText(d) + "'";
            return StringLit(sl.Value);
        });
    }

    public static string Ident(Identifier id) => id.QuoteType == QuoteType.NotQuoted ? id.Value : TableDef.Q(id.Value);

    public string TableName(SchemaObjectName n)
    {
        var schema = n.SchemaIdentifier?.Value;
        var name = n.BaseIdentifier.Value;
        if (schema != null && (schema.Equals("sys", StringComparison.OrdinalIgnoreCase) || schema.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase)))
        {
            var key = schema.ToLowerInvariant() + "." + name.ToLowerInvariant();
            if (!SystemViews.Defs.ContainsKey(key)) throw new SqlError(208, $"Invalid object name '{schema}.{name}'.");
            SystemTables.Add(key);
            ses.NeedSystemTable(key);
            return TableDef.Q(SystemViews.SqliteName(key));
        }
        if (name.StartsWith("#")) throw new SqlError(2714, "Temporary tables are not supported by the stand-in.");
        return Ident(n.BaseIdentifier);
    }

    string RenderCast(ScalarExpression p, DataTypeReference dt)
    {
        var t = ColType.From(dt);
        var x = R(p);
        return t.T switch
        {
            SqlType.Bit => $"(CASE WHEN ({x}) IS NULL THEN NULL WHEN CAST(({x}) AS REAL) <> 0 THEN 1 ELSE 0 END)",
            SqlType.Int or SqlType.SmallInt or SqlType.TinyInt or SqlType.BigInt => $"CAST(CAST(({x}) AS REAL) AS INTEGER)",
            SqlType.Float or SqlType.Real or SqlType.Decimal => $"CAST(({x}) AS REAL)",
            SqlType.DateTime => $"__todatetime({x})",
            SqlType.NVarChar => $"__tostring({x})",
            _ => x,
        };
    }

    readonly Dictionary<QuerySpecification, Override> specOverrides = new();

    /// <summary>
    /// A query specification in SQLite form: TOP as LIMIT, selectOnly replacing the select list, correlated derived
    /// tables in its FROM tied to their outer rows, and (decorrelate) the outer tables it refers to joined into its own FROM.
    /// </summary>
    public string RenderQuery(QuerySpecification qs, string selectOnly = null, List<(string Alias, NamedTableReference Table)> decorrelate = null)
    {
        var edits = new List<(int s, int e, string text)>();
        var top = qs.TopRowFilter;
        var free = decorrelate ?? new();
        if (top != null) edits.Add((top.FirstTokenIndex, top.LastTokenIndex, ""));
        if (selectOnly != null && qs.SelectElements.Count > 0)
            edits.Add((qs.SelectElements[0].FirstTokenIndex, qs.SelectElements[^1].LastTokenIndex, selectOnly));
        if (free.Count > 0)
        {
            var keys = string.Concat(free.Select(f => ", " + TableDef.Q(f.Alias) + ".rowid AS " + Key(f.Alias)));
            var outer = string.Join(", ", free.Select(f => TableName(f.Table.SchemaObject) + " AS " + TableDef.Q(f.Alias)));
            var partition = string.Join(", ", free.Select(f => TableDef.Q(f.Alias) + ".rowid"));
            var extra = keys + (top != null ? ", ROW_NUMBER() OVER (PARTITION BY " + partition + " " + R(qs.OrderByClause) + ") AS __rn" : "");
            var last = qs.SelectElements[^1];
            if (qs.FromClause != null)
            {
                edits.Add((last.LastTokenIndex + 1, last.LastTokenIndex, extra));
                edits.Add((qs.FromClause.TableReferences[0].FirstTokenIndex, qs.FromClause.TableReferences[0].FirstTokenIndex - 1, outer + ", "));
            }
            else edits.Add((last.LastTokenIndex + 1, last.LastTokenIndex, extra + " FROM " + outer));
            if (qs.GroupByClause != null) edits.Add((qs.GroupByClause.LastTokenIndex + 1, qs.GroupByClause.LastTokenIndex, ", " + partition));
            if (top != null && qs.OrderByClause != null) edits.Add((qs.OrderByClause.FirstTokenIndex, qs.OrderByClause.LastTokenIndex, ""));
        }
        // derived tables listed directly in FROM that refer to outer rows: tie them in WHERE
        var preds = string.Join(" AND ", (qs.FromClause?.TableReferences ?? new List<TableReference>()).OfType<QueryDerivedTable>()
            .Select(JoinPredicates).Where(p => p != null));
        if (preds.Length > 0)
        {
            if (qs.WhereClause?.SearchCondition != null)
                edits.Add((qs.WhereClause.FirstTokenIndex, qs.WhereClause.LastTokenIndex, "WHERE (" + R(qs.WhereClause.SearchCondition) + ") AND " + preds));
            else
                edits.Add((qs.FromClause.LastTokenIndex + 1, qs.FromClause.LastTokenIndex, "WHERE " + preds));
        }
        edits.Sort((a, b) => a.s != b.s ? a.s.CompareTo(b.s) : a.e.CompareTo(b.e));
        specOverrides.TryGetValue(qs, out var self);
        bool added = self != null && active.Add(self);
        try
        {
            var sb = new StringBuilder();
            int pos = qs.FirstTokenIndex;
            foreach (var (st, en, text) in edits)
            {
                if (st > pos) sb.Append(R(pos, st - 1));
                sb.Append(' ').Append(text).Append(' ');
                pos = Math.Max(pos, en + 1);
            }
            sb.Append(R(pos, qs.LastTokenIndex));
            var sql = sb.ToString();
            if (top != null && free.Count > 0) return "SELECT * FROM (" + sql + ") WHERE __rn <= " + R(top.Expression);
            if (top != null) sql += " LIMIT " + R(top.Expression);
            return sql;
        }
        finally { if (added) active.Remove(self); }
    }

    string ApplyColumn(QuerySpecification qs, string col)
    {
        var el = qs.SelectElements.OfType<SelectScalarExpression>().FirstOrDefault(e =>
                     (e.ColumnName?.Value ?? (e.Expression as ColumnReferenceExpression)?.MultiPartIdentifier.Identifiers.Last().Value)
                     ?.Equals(col, StringComparison.OrdinalIgnoreCase) == true)
                 ?? throw new SqlError(207, $"Invalid column name '{col}'.");
        return "(" + RenderQuery(qs, R(el.Expression)) + (qs.TopRowFilter == null ? " LIMIT 1" : "") + ")";
    }

    // ---- type inference ----

    public sealed class Source
    {
        public string Alias;
        public TableDef Table;
        public Dictionary<string, ColType> Derived;
        public List<(string Name, ColType Type)> DerivedOrder;
    }

    public sealed class Scope
    {
        public List<Source> Sources = new();
        public Scope Outer;
    }

    public Scope ScopeOf(QuerySpecification qs, Scope outer)
    {
        var sc = new Scope { Outer = outer };
        if (qs?.FromClause != null) foreach (var tr in qs.FromClause.TableReferences) AddSources(tr, sc);
        return sc;
    }

    public Scope ScopeOfFrom(FromClause f, Scope outer, TableReference extra = null)
    {
        var sc = new Scope { Outer = outer };
        if (extra != null) AddSources(extra, sc);
        if (f != null) foreach (var tr in f.TableReferences) AddSources(tr, sc);
        return sc;
    }

    void AddSources(TableReference t, Scope sc)
    {
        switch (t)
        {
            case NamedTableReference n:
            {
                var def = n.SchemaObject.SchemaIdentifier == null && Pseudo.TryGetValue(n.SchemaObject.BaseIdentifier.Value, out var ps) ? ps.Table : ses.LookupTable(n.SchemaObject);
                sc.Sources.Add(new Source { Alias = n.Alias?.Value ?? n.SchemaObject.BaseIdentifier.Value, Table = def });
                break;
            }
            case QualifiedJoin q: AddSources(q.FirstTableReference, sc); AddSources(q.SecondTableReference, sc); break;
            case UnqualifiedJoin u: AddSources(u.FirstTableReference, sc); AddSources(u.SecondTableReference, sc); break;
            case JoinParenthesisTableReference p: AddSources(p.Join, sc); break;
            case QueryDerivedTable d:
            {
                var cols = SelectTypes(d.QueryExpression, sc.Outer);
                sc.Sources.Add(new Source
                {
                    Alias = d.Alias?.Value, DerivedOrder = cols,
                    Derived = cols.GroupBy(c => c.Name, StringComparer.OrdinalIgnoreCase).ToDictionary(g => g.Key, g => g.First().Type, StringComparer.OrdinalIgnoreCase),
                });
                break;
            }
        }
    }

    public static QuerySpecification FirstSpec(QueryExpression q) => q switch
    {
        QuerySpecification s => s,
        QueryParenthesisExpression p => FirstSpec(p.QueryExpression),
        BinaryQueryExpression b => FirstSpec(b.FirstQueryExpression),
        _ => null,
    };

    /// <summary>Names and types of a query's columns (stars expanded from the catalogue).</summary>
    public List<(string Name, ColType Type)> SelectTypes(QueryExpression q, Scope outer)
    {
        var qs = FirstSpec(q);
        var list = new List<(string, ColType)>();
        if (qs == null) return list;
        var sc = ScopeOf(qs, outer);
        foreach (var el in qs.SelectElements)
        {
            if (el is SelectScalarExpression se)
                list.Add((se.ColumnName?.Value ?? (se.Expression as ColumnReferenceExpression)?.MultiPartIdentifier?.Identifiers.Last().Value ?? "", Infer(se.Expression, sc)));
            else if (el is SelectStarExpression st)
            {
                var qualifier = st.Qualifier?.Identifiers.Last().Value;
                foreach (var s in sc.Sources.Where(s => qualifier == null || qualifier.Equals(s.Alias, StringComparison.OrdinalIgnoreCase)))
                {
                    if (s.Table != null) list.AddRange(s.Table.Columns.Select(c => (c.Name, c.Type)));
                    else if (s.DerivedOrder != null) list.AddRange(s.DerivedOrder);
                }
            }
        }
        return list;
    }

    public (ColType type, ColumnDef col, TableDef table) Resolve(ColumnReferenceExpression c, Scope sc)
    {
        var ids = c.MultiPartIdentifier?.Identifiers;
        if (ids == null || ids.Count == 0) return (null, null, null);
        string name = ids[^1].Value, qual = ids.Count >= 2 ? ids[^2].Value : null;
        for (var s = sc; s != null; s = s.Outer)
        {
            foreach (var src in s.Sources)
            {
                if (qual != null && !qual.Equals(src.Alias, StringComparison.OrdinalIgnoreCase)
                    && !(src.Table != null && qual.Equals(src.Table.Name, StringComparison.OrdinalIgnoreCase))) continue;
                if (src.Table != null) { var col = src.Table.Col(name); if (col != null) return (col.Type, col, src.Table); }
                else if (src.Derived != null && src.Derived.TryGetValue(name, out var t)) return (t, null, null);
            }
            if (qual != null && applies.TryGetValue(qual, out var qs))
            {
                var types = SelectTypes(qs, s);
                var m = types.FirstOrDefault(x => x.Name.Equals(name, StringComparison.OrdinalIgnoreCase));
                if (m.Type != null) return (m.Type, null, null);
            }
        }
        return (null, null, null);
    }

    static int Rank(ColType t) => t == null ? -1 : t.T switch
    {
        SqlType.DateTime => 10, SqlType.Float => 9, SqlType.Real => 8, SqlType.Decimal => 7, SqlType.BigInt => 6, SqlType.Int => 5,
        SqlType.SmallInt => 4, SqlType.TinyInt => 3, SqlType.Bit => 2, SqlType.NVarChar => 1, _ => 0,
    };

    static ColType Higher(ColType a, ColType b)
    {
        if (a == null) return b;
        if (b == null) return a;
        if (a.IsString && b.IsString) return ColType.NVar(a.Len < 0 || b.Len < 0 ? -1 : Math.Max(a.Len, b.Len));
        return Rank(a) >= Rank(b) ? a : b;
    }

    /// <summary>T-SQL result type of an expression; null when unknown (then the values decide).</summary>
    public ColType Infer(ScalarExpression e, Scope sc)
    {
        switch (e)
        {
            case null: return null;
            case ColumnReferenceExpression c: return Resolve(c, sc).type;
            case IntegerLiteral i: return long.TryParse(i.Value, out var l) && (l > int.MaxValue || l < int.MinValue) ? ColType.Dec(19, 0) : ColType.Int;
            case NumericLiteral: case RealLiteral: case MoneyLiteral: return ColType.Float;
            case StringLiteral s: return ColType.NVar(Math.Max(1, s.Value.Length));
            case NullLiteral: return ColType.Int;
            case BinaryLiteral: return new ColType(SqlType.VarBinary, -1);
            case ParenthesisExpression p: return Infer(p.Expression, sc);
            case UnaryExpression u: return Infer(u.Expression, sc);
            case VariableReference v: return ses.ParamType(v.Name);
            case GlobalVariableExpression g: return g.Name.ToUpperInvariant() switch { "@@VERSION" => ColType.NVar(300), "@@IDENTITY" => ColType.Dec(38, 0), "@@SPID" => ColType.SmallInt, _ => ColType.Int };
            case CastCall cc: return ColType.From(cc.DataType);
            case ConvertCall cv: return ColType.From(cv.DataType);
            case TryCastCall tc: return ColType.From(tc.DataType);
            case ScalarSubquery sq: return SelectTypes(sq.QueryExpression, sc).Select(x => x.Type).FirstOrDefault();
            case SearchedCaseExpression sce: return sce.WhenClauses.Select(w => Infer(w.ThenExpression, sc)).Append(Infer(sce.ElseExpression, sc)).Aggregate((ColType)null, Higher);
            case SimpleCaseExpression sie: return sie.WhenClauses.Select(w => Infer(w.ThenExpression, sc)).Append(Infer(sie.ElseExpression, sc)).Aggregate((ColType)null, Higher);
            case LeftFunctionCall lf: { var t = lf.Parameters.Count > 0 ? Infer(lf.Parameters[0], sc) : null; return t != null && t.IsString ? t : ColType.NVar(4000); }
            case RightFunctionCall rf: { var t = rf.Parameters.Count > 0 ? Infer(rf.Parameters[0], sc) : null; return t != null && t.IsString ? t : ColType.NVar(4000); }
            case IIfCall iif: return Higher(Infer(iif.ThenExpression, sc), Infer(iif.ElseExpression, sc));
            case CoalesceExpression co: return co.Expressions.Select(x => Infer(x, sc)).Aggregate((ColType)null, Higher);
            case NullIfExpression ni: return Infer(ni.FirstExpression, sc);
            case BinaryExpression b:
            {
                var first = Infer(b.FirstExpression, sc); var second = Infer(b.SecondExpression, sc);
                if (first?.T == SqlType.DateTime || second?.T == SqlType.DateTime) return ColType.DateTime;
                if (first != null && second != null && first.IsString && second.IsString) return ColType.NVar(first.Len < 0 || second.Len < 0 ? -1 : Math.Min(4000, first.Len + second.Len));
                var h = Higher(first, second);
                return h != null && (h.T is SqlType.Bit or SqlType.TinyInt or SqlType.SmallInt) ? ColType.Int : h;
            }
            case FunctionCall f:
            {
                var args = f.Parameters;
                ColType A0() => args.Count > 0 ? Infer(args[0], sc) : null;
                switch (f.FunctionName.Value.ToUpperInvariant())
                {
                    case "COUNT": return ColType.Int;
                    case "COUNT_BIG": case "ROW_NUMBER": case "RANK": case "DENSE_RANK": return ColType.BigInt;
                    case "SUM":
                    {
                        var t = A0();
                        return t == null ? null : t.T is SqlType.Int or SqlType.SmallInt or SqlType.TinyInt or SqlType.Bit ? ColType.Int : t.T == SqlType.Real ? ColType.Float : t;
                    }
                    case "AVG": { var t = A0(); return t == null ? null : t.T is SqlType.SmallInt or SqlType.TinyInt or SqlType.Bit ? ColType.Int : t; }
                    case "MAX": case "MIN": case "ABS": case "ISNULL": case "ROUND": case "FLOOR": case "CEILING": return A0();
                    case "YEAR": case "MONTH": case "DAY": case "DATEDIFF": case "DATEPART": case "LEN": case "CHARINDEX": case "OBJECT_ID": case "ISNUMERIC": case "DATALENGTH": return ColType.Int;
                    case "COL_LENGTH": return ColType.SmallInt;
                    case "DB_ID": return ColType.SmallInt;
                    case "DATEADD": return args.Count > 2 ? Infer(args[2], sc) ?? ColType.DateTime : ColType.DateTime;
                    case "GETDATE": case "GETUTCDATE": case "SYSDATETIME": return ColType.DateTime;
                    case "SCOPE_IDENTITY": case "IDENT_CURRENT": return ColType.Dec(38, 0);
                    case "DB_NAME": case "DATENAME": case "NEWID": case "SERVERPROPERTY": case "OBJECT_NAME": return ColType.NVar(128);
                    case "UPPER": case "LOWER": case "LTRIM": case "RTRIM": case "TRIM": case "LEFT": case "RIGHT": case "SUBSTRING": case "REPLACE":
                        { var t = A0(); return t != null && t.IsString ? t : ColType.NVar(4000); }
                    case "POWER": case "SQRT": case "EXP": case "LOG": return ColType.Float;
                }
                return null;
            }
        }
        return null;
    }
}
