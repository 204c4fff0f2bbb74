// Stand-in for SQL Server (see README): running T-SQL statements on SQLite and writing their results.
using Microsoft.Data.Sqlite;
using Microsoft.SqlServer.TransactSql.ScriptDom;
using SQLitePCL;

namespace SqlServerStandIn;

public sealed partial class Session
{
    // ---- SQLite helpers ----

    readonly HashSet<string> pendingSystemTables = new(StringComparer.OrdinalIgnoreCase);
    public void NeedSystemTable(string key) => pendingSystemTables.Add(key);

    sqlite3_stmt Prepare(string sql)
    {
        if (pendingSystemTables.Count > 0)
        {
            var keys = pendingSystemTables.ToList();
            pendingSystemTables.Clear();
            EnsureSystemTables(keys);
        }
        Log("  sqlite: " + sql);
        int rc = raw.sqlite3_prepare_v2(conn.Handle, sql, out sqlite3_stmt stmt);
        if (rc != raw.SQLITE_OK)
        {
            stmt?.Dispose();
            throw new Exception(raw.sqlite3_errmsg(conn.Handle).utf8_to_string());
        }
        return stmt;
    }

    static void BindValue(sqlite3_stmt stmt, int i, object v)
    {
        switch (v)
        {
            case null: raw.sqlite3_bind_null(stmt, i); break;
            case long l: raw.sqlite3_bind_int64(stmt, i, l); break;
            case double d: raw.sqlite3_bind_double(stmt, i, d); break;
            case string s: raw.sqlite3_bind_text(stmt, i, s); break;
            case byte[] b: raw.sqlite3_bind_blob(stmt, i, b); break;
            default: raw.sqlite3_bind_text(stmt, i, Conv.ToStr(v)); break;
        }
    }

    void Bind(sqlite3_stmt stmt)
    {
        int n = raw.sqlite3_bind_parameter_count(stmt);
        for (int i = 1; i <= n; i++)
        {
            var name = raw.sqlite3_bind_parameter_name(stmt, i).utf8_to_string();
            if (name == null || !prms.TryGetValue(name, out var p))
                throw new SqlError(137, $"Must declare the scalar variable \"{name}\".", 15);
            var v = p.Value;
            if (v is string s && p.Type.T == SqlType.DateTime && Conv.TryDate(s, out var d)) v = Conv.DateText(d);
            BindValue(stmt, i, v);
        }
    }

    bool Step(sqlite3_stmt stmt)
    {
        int rc = raw.sqlite3_step(stmt);
        if (rc == raw.SQLITE_ROW) return true;
        if (rc == raw.SQLITE_DONE) return false;
        throw new Exception(raw.sqlite3_errmsg(conn.Handle).utf8_to_string());
    }

    static object Column(sqlite3_stmt stmt, int i) => raw.sqlite3_column_type(stmt, i) switch
    {
        raw.SQLITE_INTEGER => raw.sqlite3_column_int64(stmt, i),
        raw.SQLITE_FLOAT => raw.sqlite3_column_double(stmt, i),
        raw.SQLITE_TEXT => raw.sqlite3_column_text(stmt, i).utf8_to_string(),
        raw.SQLITE_BLOB => raw.sqlite3_column_blob(stmt, i).ToArray(),
        _ => null,
    };

    long NonQuery(string sql)
    {
        using var stmt = Prepare(sql);
        Bind(stmt);
        while (Step(stmt)) { }
        return raw.sqlite3_changes(conn.Handle);
    }

    public TableDef LookupTable(SchemaObjectName n)
    {
        var schema = n.SchemaIdentifier?.Value;
        if (schema != null && (schema.Equals("sys", StringComparison.OrdinalIgnoreCase) || schema.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase)))
            return SystemViews.Defs.TryGetValue(schema + "." + n.BaseIdentifier.Value, out var sv) ? sv : null;
        return Db.Table(n.BaseIdentifier.Value);
    }

    TableDef LookupSqliteTable(string name)
    {
        if (name == null) return null;
        return Db.Table(name) ?? SystemViews.Defs.Values.FirstOrDefault(t => t.Name.Equals(name, StringComparison.OrdinalIgnoreCase));
    }

    public long? ObjectId(string name)
    {
        if (name == null) return null;
        var t = Db.Table(name.Split('.').Last().Trim('[', ']', '"'));
        return t?.Id;
    }

    void EnsureSystemTables(IEnumerable<string> keys)
    {
        foreach (var key in keys)
        {
            var def = SystemViews.Defs[key];
            var q = TableDef.Q(def.Name);
            Database.Exec(conn, $"CREATE TEMP TABLE IF NOT EXISTS {q} ({string.Join(", ", def.Columns.Select(c => TableDef.Q(c.Name) + " " + c.Type.Affinity))})");
            Database.Exec(conn, $"DELETE FROM temp.{q}");
            using var stmt = Prepare($"INSERT INTO temp.{q} VALUES ({string.Join(", ", def.Columns.Select(_ => "?"))})");
            foreach (var row in SystemViews.Rows(key.ToLowerInvariant(), this))
            {
                raw.sqlite3_reset(stmt);
                for (int i = 0; i < row.Length; i++) BindValue(stmt, i + 1, row[i]);
                Step(stmt);
            }
        }
    }

    // ---- statements ----

    void Done(TdsWriter w, byte token, ushort cmd, long count, bool withCount = true)
    {
        w.Done(token, (ushort)(TdsConst.DoneMore | (withCount && !noCount ? TdsConst.DoneCount : 0)), cmd, count);
    }

    void Statement(TSqlStatement st, IList<TSqlParserToken> toks, TdsWriter w, byte doneToken)
    {
        var tr = new Translator(toks, this, st);
        switch (st)
        {
            case SelectStatement s:
            {
                if (s.Into != null) throw new SqlError(50000, "SELECT INTO is not supported by the stand-in.");
                var q = s.QueryExpression;
                string sql = s.WithCtesAndXmlNamespaces == null && q is QueryParenthesisExpression qp && q.OrderByClause == null
                    ? tr.R(Unwrap(qp)) : tr.R(s);
                Select(sql, q, tr, w, doneToken);
                break;
            }
            case InsertStatement i:
            {
                if (fmtOnly) break;
                if (i.InsertSpecification.InsertSource is ExecuteInsertSource) throw new SqlError(50000, "INSERT ... EXEC is not supported by the stand-in.");
                var target = (i.InsertSpecification.Target as NamedTableReference)?.SchemaObject;
                var sql = tr.R(i);
                long n = NonQuery(sql);
                var def = target != null ? Db.Table(target.BaseIdentifier.Value) : null;
                var idc = def?.Columns.FirstOrDefault(c => c.Identity);
                if (idc != null && n > 0)
                {
                    using var stmt = Prepare($"SELECT {TableDef.Q(idc.Name)} FROM {TableDef.Q(def.Name)} WHERE rowid = last_insert_rowid()");
                    if (Step(stmt)) LastIdentity = Column(stmt, 0);
                }
                LastRowCount = n;
                Done(w, doneToken, TdsConst.CmdInsert, n);
                break;
            }
            case UpdateStatement u:
            {
                if (fmtOnly) break;
                long n = NonQuery(RenderUpdate(u.UpdateSpecification, tr));
                LastRowCount = n;
                Done(w, doneToken, TdsConst.CmdUpdate, n);
                break;
            }
            case DeleteStatement d:
            {
                if (fmtOnly) break;
                long n = NonQuery(RenderDelete(d.DeleteSpecification, tr));
                LastRowCount = n;
                Done(w, doneToken, TdsConst.CmdDelete, n);
                break;
            }
            case IfStatement ifs:
            {
                bool cond;
                using (var stmt = Prepare("SELECT CASE WHEN " + tr.R(ifs.FirstTokenIndex + 1, ifs.Predicate.LastTokenIndex) + " THEN 1 ELSE 0 END"))
                {
                    Bind(stmt);
                    cond = Step(stmt) && raw.sqlite3_column_int64(stmt, 0) == 1;
                }
                var next = cond ? ifs.ThenStatement : ifs.ElseStatement;
                if (next != null) Statement(next, toks, w, doneToken);
                break;
            }
            case BeginEndBlockStatement be:
                foreach (var x in be.StatementList.Statements) Statement(x, toks, w, doneToken);
                break;
            case BeginTransactionStatement: BeginTran(w); Done(w, doneToken, 0, 0, false); break;
            case CommitTransactionStatement: EndTran(w, true); Done(w, doneToken, 0, 0, false); break;
            case RollbackTransactionStatement: EndTran(w, false); Done(w, doneToken, 0, 0, false); break;
            case SaveTransactionStatement: break;
            case PredicateSetStatement ps:
                if ((ps.Options & SetOptions.NoCount) != 0) noCount = ps.IsOn;
                if ((ps.Options & SetOptions.FmtOnly) != 0) fmtOnly = ps.IsOn;
                break;
            case SetIdentityInsertStatement: case SetOnOffStatement: case SetTransactionIsolationLevelStatement: case SetCommandStatement: case SetRowCountStatement:
                break;
            case UseStatement us:
                OpenDb(us.DatabaseName.Value);
                w.EnvChange(1, Db.Name, "");
                break;
            case CreateDatabaseStatement cd:
                if (Server.Exists(cd.DatabaseName.Value)) throw new SqlError(1801, $"Database '{cd.DatabaseName.Value}' already exists. Choose a different database name.");
                using (var c = new SqliteConnection($"Data Source={Server.Open(cd.DatabaseName.Value).Path};Pooling=False")) { c.Open(); Database.Exec(c, "PRAGMA journal_mode=WAL"); }
                Done(w, doneToken, 0, 0, false);
                break;
            case DropDatabaseStatement dd:
                foreach (var n in dd.Databases)
                    if (!Server.Drop(n.Value) && !dd.IsIfExists) throw new SqlError(3701, $"Cannot drop the database '{n.Value}', because it does not exist or you do not have permission.");
                Done(w, doneToken, 0, 0, false);
                break;
            case ExecuteStatement ex:
                Execute(ex, w, doneToken);
                break;
            case DeclareVariableStatement or SetVariableStatement or ReturnStatement:
                ProcStatement(st, toks, w);
                break;
            case PrintStatement pr:
            {
                var msg = Conv.ToStr(Scalar(pr.Expression, toks) ?? "");
                w.Error(0, 0, msg, ServerName, 1, info: true);
                break;
            }
            case RaiseErrorStatement re:
            {
                var msg = Conv.ToStr(Scalar(re.FirstParameter, toks) ?? "");
                var sev = Conv.ToLong(Scalar(re.SecondParameter, toks) ?? 16L);
                if (sev > 10) throw new SqlError(50000, msg, (byte)Math.Min(sev, 16));
                w.Error(50000, (byte)sev, msg, ServerName, 1, info: true);
                break;
            }
            case ThrowStatement th when th.Message != null:
                throw new SqlError((int)Conv.ToLong(Scalar(th.ErrorNumber, toks)), Conv.ToStr(Scalar(th.Message, toks)));
            case TruncateTableStatement tt:
            {
                var t = Db.Table(tt.TableName.BaseIdentifier.Value);
                if (t == null || !t.IsTable) throw new SqlError(4701, $"Cannot find the object \"{tt.TableName.BaseIdentifier.Value}\" because it does not exist or you do not have permissions.");
                Database.Exec(conn, $"DELETE FROM {TableDef.Q(t.Name)}");
                try { Database.Exec(conn, $"DELETE FROM sqlite_sequence WHERE name = '{t.Name.Replace("'", "''")}'"); } catch { }
                Done(w, doneToken, 0, 0, false);
                break;
            }
            case AlterTableConstraintModificationStatement:
                Done(w, doneToken, 0, 0, false);
                break;
            case AlterDatabaseStatement:
                Done(w, doneToken, 0, 0, false);
                break;
            default:
                if (Ddl(st, w) || Module(st, toks)) { Done(w, doneToken, 0, 0, false); break; }
                throw new SqlError(50000, $"The stand-in cannot run this statement ({st.GetType().Name}).");
        }
    }

    static QueryExpression Unwrap(QueryExpression q) => q is QueryParenthesisExpression p && p.OrderByClause == null ? Unwrap(p.QueryExpression) : q;

    void Execute(ExecuteStatement ex, TdsWriter w, byte doneToken)
    {
        if (ex.ExecuteSpecification.ExecutableEntity is ExecutableStringList sl)
        {
            var text = string.Concat(sl.Strings.Select(x => x switch
            {
                StringLiteral l => l.Value,
                VariableReference v => prms.TryGetValue(v.Name, out var pv) ? Conv.ToStr(pv.Value) : throw new SqlError(137, $"Must declare the scalar variable \"{v.Name}\".", 15),
                _ => "",
            }));
            Batch(text, w, doneToken);
            return;
        }
        var ent = ex.ExecuteSpecification.ExecutableEntity as ExecutableProcedureReference;
        var name = ent?.ProcedureReference?.ProcedureReference?.Name?.BaseIdentifier?.Value ?? "?";
        var list = ent?.Parameters.Select(p => (p.Variable?.Name ?? "", new Param
        {
            Value = p.ParameterValue switch
            {
                StringLiteral s => s.Value, IntegerLiteral i => long.Parse(i.Value), NullLiteral => null,
                VariableReference v => prms.TryGetValue(v.Name, out var pv) ? pv.Value : null, _ => null,
            },
            Type = ColType.NVar(-1),
        })).ToList() ?? new();
        if (name.Equals("sp_tablecollations_100", StringComparison.OrdinalIgnoreCase)) { TableCollations(Conv.ToStr(list[0].Item2.Value), w); return; }
        var saved = prms;
        try { RunProc(name, list, w, true); }
        finally { prms = saved; }
    }

    // ---- SELECT ----

    void Select(string sql, QueryExpression q, Translator tr, TdsWriter w, byte doneToken)
    {
        using var stmt = Prepare(sql);
        Bind(stmt);
        int n = raw.sqlite3_column_count(stmt);
        var spec = Translator.FirstSpec(q);
        bool byElement = spec != null && spec.SelectElements.Count == n && spec.SelectElements.All(e => e is SelectScalarExpression);
        var scope = tr.ScopeOf(spec, null);
        var starTypes = byElement ? null : tr.SelectTypes(q, null);
        if (starTypes != null && starTypes.Count != n) starTypes = null;
        var cols = new List<ResultColumn>();
        for (int i = 0; i < n; i++)
        {
            var name = raw.sqlite3_column_name(stmt, i).utf8_to_string();
            var def = LookupSqliteTable(raw.sqlite3_column_table_name(stmt, i).utf8_to_string());
            var cd = def?.Col(raw.sqlite3_column_origin_name(stmt, i).utf8_to_string() ?? "");
            ColType t = cd?.Type ?? starTypes?[i].Type;
            if (byElement)
            {
                var el = (SelectScalarExpression)spec.SelectElements[i];
                var ex = el.Expression;
                while (ex is ParenthesisExpression p) ex = p.Expression;   // (t.c) keeps the name and type of t.c, as in SQL Server
                var cref = ex as ColumnReferenceExpression;
                if (cref == null) { cd = null; def = null; }
                if (cd == null) t = tr.Infer(el.Expression, scope);
                if (cref != null && cd == null)
                {
                    var (rt, rc, rtab) = tr.Resolve(cref, scope);
                    if (rc != null) { cd = rc; def = rtab; t = rc.Type; }
                }
                name = el.ColumnName?.Value ?? cref?.MultiPartIdentifier?.Identifiers.Last().Value ?? "";
            }
            bool sys = def != null && def.Name.StartsWith("__");
            cols.Add(new ResultColumn
            {
                Name = name, Type = t, NotNullDeclared = cd?.NotNull == true, Identity = cd?.Identity == true,
                BaseTable = sys ? null : def?.Name, BaseColumn = cd?.Name, Key = cd != null && def.IsKey(cd.Name),
                Expression = cd == null || sys, Updatable = cd != null && !sys,
            });
        }
        var rows = new List<object[]>();
        if (!fmtOnly)
            while (Step(stmt))
            {
                var row = new object[n];
                for (int i = 0; i < n; i++) row[i] = Column(stmt, i);
                rows.Add(row);
            }
        for (int i = 0; i < n; i++)
        {
            var c = cols[i];
            c.Type ??= FromValues(rows, i);
            c.Nullable = !c.NotNullDeclared || rows.Any(r => r[i] == null);
            if (c.Type.IsString && c.Type.Len >= 0)
            {
                int longest = rows.Count == 0 ? 0 : rows.Max(r => r[i] == null ? 0 : Conv.ToStr(r[i]).Length);
                if (longest > c.Type.Len) c.Type = ColType.NVar(longest > 4000 ? -1 : longest);
            }
            if (c.Type.T == SqlType.VarBinary && c.Type.Len >= 0)
            {
                int longest = rows.Count == 0 ? 0 : rows.Max(r => (r[i] as byte[])?.Length ?? 0);
                if (longest > c.Type.Len) c.Type = new ColType(SqlType.VarBinary, longest > 8000 ? -1 : longest);
            }
        }
        LastRowCount = rows.Count;
        WriteResult(w, cols, rows, doneToken);
    }

    static ColType FromValues(List<object[]> rows, int i)
    {
        var vals = rows.Select(r => r[i]).Where(v => v != null).ToList();
        if (vals.Count == 0) return ColType.Int;
        if (vals.All(v => v is long)) return vals.All(v => (long)v is >= int.MinValue and <= int.MaxValue) ? ColType.Int : ColType.BigInt;
        if (vals.All(v => v is long or double)) return ColType.Float;
        if (vals.All(v => v is byte[])) return new ColType(SqlType.VarBinary, -1);
        return ColType.NVar(vals.Max(v => Conv.ToStr(v).Length) > 4000 ? -1 : 4000);
    }

    void WriteResult(TdsWriter w, List<ResultColumn> cols, List<object[]> rows, byte doneToken)
    {
        w.ColMetadata(cols);
        if (browse)
        {
            var tables = cols.Where(c => c.BaseTable != null).Select(c => c.BaseTable).Distinct(StringComparer.OrdinalIgnoreCase).ToList();
            var tw = new TdsWriter();
            foreach (var t in tables) { tw.B(1); tw.UsVarChar(t); }
            w.B(0xA4); w.U16((int)tw.Ms.Length); w.Bytes(tw.ToArray());
            var cw = new TdsWriter();
            for (int i = 0; i < cols.Count; i++)
            {
                var c = cols[i];
                int tn = c.BaseTable == null ? 0 : tables.FindIndex(t => t.Equals(c.BaseTable, StringComparison.OrdinalIgnoreCase)) + 1;
                bool diff = c.BaseColumn != null && c.BaseColumn != c.Name;
                cw.B((byte)(i + 1)); cw.B((byte)tn);
                cw.B((byte)((c.Expression ? 0x04 : 0) | (c.Key ? 0x08 : 0) | (diff ? 0x20 : 0)));
                if (diff) cw.BVarChar(c.BaseColumn);
            }
            w.B(0xA5); w.U16((int)cw.Ms.Length); w.Bytes(cw.ToArray());
        }
        foreach (var r in rows) w.Row(cols, r);
        w.Done(doneToken, (ushort)(TdsConst.DoneMore | (noCount ? 0 : TdsConst.DoneCount)), TdsConst.CmdSelect, rows.Count);
    }

    // ---- UPDATE / DELETE with FROM ----

    static (string alias, string table) FindTarget(FromClause from, string name)
    {
        (string, string) byName = default;
        IEnumerable<NamedTableReference> Named(TableReference t) => t switch
        {
            NamedTableReference n => new[] { n },
            QualifiedJoin q => Named(q.FirstTableReference).Concat(Named(q.SecondTableReference)),
            UnqualifiedJoin u => Named(u.FirstTableReference).Concat(Named(u.SecondTableReference)),
            JoinParenthesisTableReference p => Named(p.Join),
            _ => Enumerable.Empty<NamedTableReference>(),
        };
        foreach (var n in from.TableReferences.SelectMany(Named))
        {
            var tn = n.SchemaObject.BaseIdentifier.Value;
            if (n.Alias != null && n.Alias.Value.Equals(name, StringComparison.OrdinalIgnoreCase)) return (Translator.Ident(n.Alias), tn);
            if (byName.Item1 == null && tn.Equals(name, StringComparison.OrdinalIgnoreCase))
                byName = (n.Alias != null ? Translator.Ident(n.Alias) : TableDef.Q(tn), tn);
        }
        return byName;
    }

    string RenderUpdate(UpdateSpecification u, Translator tr)
    {
        var target = (u.Target as NamedTableReference)?.SchemaObject ?? throw new SqlError(50000, "UPDATE of this target is not supported by the stand-in.");
        var name = target.BaseIdentifier.Value;
        var sets = u.SetClauses.OfType<AssignmentSetClause>().ToList();
        if (sets.Count != u.SetClauses.Count || sets.Any(s => s.Column == null)) throw new SqlError(50000, "This SET clause is not supported by the stand-in.");
        string ColName(AssignmentSetClause s) => Translator.Ident(s.Column.MultiPartIdentifier.Identifiers.Last());
        if (u.FromClause == null)
            return $"UPDATE {tr.TableName(target)} SET {string.Join(", ", sets.Select(s => ColName(s) + " = " + tr.R(s.NewValue)))} {tr.R(u.WhereClause)}";
        var (alias, table) = FindTarget(u.FromClause, name);
        var from = tr.R(u.FromClause);
        var cond = u.WhereClause?.SearchCondition != null ? "(" + tr.R(u.WhereClause.SearchCondition) + ")" : "1=1";
        var cols = sets.Select(ColName).ToList();
        var vals = string.Join(", ", sets.Select(s => tr.R(s.NewValue)));
        var lhs = cols.Count == 1 ? cols[0] : "(" + string.Join(", ", cols) + ")";
        if (alias == null)
            return $"UPDATE {tr.TableName(target)} SET {lhs} = (SELECT {vals} {from} WHERE {cond}) WHERE EXISTS (SELECT 1 {from} WHERE {cond})";
        return $"UPDATE {TableDef.Q(table)} AS __u SET {lhs} = (SELECT {vals} {from} WHERE {cond} AND {alias}.rowid = __u.rowid) " +
               $"WHERE __u.rowid IN (SELECT {alias}.rowid {from} WHERE {cond})";
    }

    string RenderDelete(DeleteSpecification d, Translator tr)
    {
        var target = (d.Target as NamedTableReference)?.SchemaObject ?? throw new SqlError(50000, "DELETE of this target is not supported by the stand-in.");
        if (d.FromClause == null) return $"DELETE FROM {tr.TableName(target)} {tr.R(d.WhereClause)}";
        var (alias, table) = FindTarget(d.FromClause, target.BaseIdentifier.Value);
        var from = tr.R(d.FromClause);
        var where = tr.R(d.WhereClause);
        if (alias == null) return $"DELETE FROM {tr.TableName(target)} WHERE EXISTS (SELECT 1 {from} {where})";
        return $"DELETE FROM {TableDef.Q(table)} WHERE rowid IN (SELECT {alias}.rowid {from} {where})";
    }
}
