// Stand-in for SQL Server (see README): views, triggers and stored procedures, kept in the catalogue and run on SQLite.
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

public sealed partial class Session
{
    static string Text(IList<TSqlParserToken> toks, TSqlFragment f) =>
        string.Concat(Enumerable.Range(f.FirstTokenIndex, f.LastTokenIndex - f.FirstTokenIndex + 1).Select(i => toks[i].Text));

    /// <summary>Runs CREATE/ALTER/DROP of views, triggers and procedures; false when the statement is none of these.</summary>
    bool Module(TSqlStatement st, IList<TSqlParserToken> toks)
    {
        switch (st)
        {
            case ViewStatementBody v: // CREATE VIEW, ALTER VIEW, CREATE OR ALTER VIEW
            {
                var name = v.SchemaObjectName.BaseIdentifier.Value;
                var old = Db.Table(name);
                if (v is CreateViewStatement && old != null) throw new SqlError(2714, $"There is already an object named '{name}' in the database.");
                if (v is AlterViewStatement && old?.Kind != "V") throw new SqlError(208, $"Invalid object name '{name}'.");
                var tr = new Translator(toks, this, v.SelectStatement);
                var sel = tr.R(v.SelectStatement);
                var types = tr.SelectTypes(v.SelectStatement.QueryExpression, null);
                var def = new TableDef { Name = name, Id = old?.Id ?? Db.NewId(), Kind = "V", Definition = Text(toks, v) };
                for (int i = 0; i < types.Count; i++)
                    def.Columns.Add(new ColumnDef { Name = v.Columns.Count > i ? v.Columns[i].Value : types[i].Name, Type = types[i].Type ?? ColType.NVar(4000) });
                var cols = v.Columns.Count > 0 ? " (" + string.Join(", ", v.Columns.Select(c => TableDef.Q(c.Value))) + ")" : "";
                InDdl(() =>
                {
                    Database.Exec(conn, $"DROP VIEW IF EXISTS {TableDef.Q(name)}");
                    Database.Exec(conn, $"CREATE VIEW {TableDef.Q(name)}{cols} AS {sel}");
                    Db.Save(conn, def);
                });
                return true;
            }
            case TriggerStatementBody t:
            {
                var name = t.Name.BaseIdentifier.Value;
                var old = Db.Table(name);
                if (t is CreateTriggerStatement && old != null) throw new SqlError(2714, $"There is already an object named '{name}' in the database.");
                var table = Db.Table(t.TriggerObject.Name.BaseIdentifier.Value);
                if (table == null || !table.IsTable) throw new SqlError(8197, $"The object '{t.TriggerObject.Name.BaseIdentifier.Value}' does not exist or is invalid for this operation.");
                if (t.TriggerType == TriggerType.InsteadOf) throw new SqlError(50000, "INSTEAD OF triggers are not supported by the stand-in.");
                var def = new TableDef { Name = name, Id = old?.Id ?? Db.NewId(), Kind = "TR", Parent = table.Name, Definition = Text(toks, t), SqliteSql = new() };
                foreach (var a in t.TriggerActions)
                {
                    var ev = a.TriggerActionType switch
                    {
                        TriggerActionType.Insert => "INSERT", TriggerActionType.Update => "UPDATE", TriggerActionType.Delete => "DELETE",
                        _ => throw new SqlError(50000, "This trigger event is not supported by the stand-in."),
                    };
                    string Rows(string rec) => "SELECT " + string.Join(", ", table.Columns.Select(c => rec + "." + TableDef.Q(c.Name) + " AS " + TableDef.Q(c.Name)));
                    string Empty() => "SELECT " + string.Join(", ", table.Columns.Select(c => "NULL AS " + TableDef.Q(c.Name))) + " WHERE 0";
                    var body = new List<string>();
                    foreach (var s in t.StatementList.Statements) TriggerStatement(s, toks, table, ev == "DELETE" ? Empty() : Rows("NEW"), ev == "INSERT" ? Empty() : Rows("OLD"), body);
                    def.SqliteSql.Add($"CREATE TRIGGER {TableDef.Q("__trg_" + name + "_" + ev)} AFTER {ev} ON {TableDef.Q(table.Name)} FOR EACH ROW BEGIN {string.Join(" ", body.Select(b => b + ";"))} END");
                }
                InDdl(() =>
                {
                    if (old?.SqliteSql != null) foreach (var ev in new[] { "INSERT", "UPDATE", "DELETE" }) Database.Exec(conn, $"DROP TRIGGER IF EXISTS {TableDef.Q("__trg_" + name + "_" + ev)}");
                    foreach (var s in def.SqliteSql) Database.Exec(conn, s);
                    Db.Save(conn, def);
                });
                return true;
            }
            case ProcedureStatementBody p:
            {
                var name = p.ProcedureReference.Name.BaseIdentifier.Value;
                var old = Db.Table(name);
                if (p is CreateProcedureStatement && old != null) throw new SqlError(2714, $"There is already an object named '{name}' in the database.");
                var def = new TableDef { Name = name, Id = old?.Id ?? Db.NewId(), Kind = "P", Definition = Text(toks, p) };
                InDdl(() => Db.Save(conn, def));
                return true;
            }
            case FunctionStatementBody f: // kept so that OBJECT_ID and DROP see it; calling it is not supported
            {
                var name = f.Name.BaseIdentifier.Value;
                var old = Db.Table(name);
                if (f is CreateFunctionStatement && old != null) throw new SqlError(2714, $"There is already an object named '{name}' in the database.");
                var def = new TableDef { Name = name, Id = old?.Id ?? Db.NewId(), Kind = "FN", Definition = Text(toks, f) };
                InDdl(() => Db.Save(conn, def));
                return true;
            }
            case CreateTypeStatement ct: // user-defined types: kept for sys.types and DROP TYPE only
            {
                var name = ct.Name.BaseIdentifier.Value;
                if (Db.Table("type:" + name) != null) throw new SqlError(219, $"The type '{name}' already exists, or you do not have permission to create it.");
                var def = new TableDef { Name = "type:" + name, Id = Db.NewId(), Kind = "TT", Definition = Text(toks, ct) };
                InDdl(() => Db.Save(conn, def));
                return true;
            }
            case DropTypeStatement dt:
            {
                var def = Db.Table("type:" + dt.Name.BaseIdentifier.Value);
                if (def == null)
                {
                    if (dt.IsIfExists) return true;
                    throw new SqlError(218, $"Cannot find the type '{dt.Name.BaseIdentifier.Value}', because it does not exist or you do not have permission.");
                }
                InDdl(() => Db.Remove(conn, def.Name));
                return true;
            }
            case DropObjectsStatement d when d is DropViewStatement or DropTriggerStatement or DropProcedureStatement or DropFunctionStatement:
            {
                var kind = d switch { DropViewStatement => "V", DropTriggerStatement => "TR", DropFunctionStatement => "FN", _ => "P" };
                foreach (var o in d.Objects)
                {
                    var def = Db.Table(o.BaseIdentifier.Value);
                    if (def == null || def.Kind != kind)
                    {
                        if (d.IsIfExists) continue;
                        throw new SqlError(3701, $"Cannot drop the {(kind == "V" ? "view" : kind == "TR" ? "trigger" : kind == "FN" ? "function" : "procedure")} '{o.BaseIdentifier.Value}', because it does not exist or you do not have permission.");
                    }
                    InDdl(() =>
                    {
                        if (kind == "V") Database.Exec(conn, $"DROP VIEW IF EXISTS {TableDef.Q(def.Name)}");
                        if (kind == "TR") foreach (var ev in new[] { "INSERT", "UPDATE", "DELETE" }) Database.Exec(conn, $"DROP TRIGGER IF EXISTS {TableDef.Q("__trg_" + def.Name + "_" + ev)}");
                        Db.Remove(conn, def.Name);
                    });
                }
                return true;
            }
        }
        return false;
    }

    void TriggerStatement(TSqlStatement s, IList<TSqlParserToken> toks, TableDef table, string inserted, string deleted, List<string> body)
    {
        var tr = new Translator(toks, this, s);
        tr.Pseudo["inserted"] = (inserted, table);
        tr.Pseudo["deleted"] = (deleted, table);
        switch (s)
        {
            case InsertStatement i: body.Add(tr.R(i)); break;
            case UpdateStatement u: body.Add(RenderUpdate(u.UpdateSpecification, tr)); break;
            case DeleteStatement d: body.Add(RenderDelete(d.DeleteSpecification, tr)); break;
            case BeginEndBlockStatement be: foreach (var x in be.StatementList.Statements) TriggerStatement(x, toks, table, inserted, deleted, body); break;
            case PredicateSetStatement: case SetOnOffStatement: case PrintStatement: break;
            default: throw new SqlError(50000, $"The stand-in cannot run {s.GetType().Name} inside a trigger.");
        }
    }

    /// <summary>Runs a stored procedure kept in the catalogue.</summary>
    bool RunStoredProcedure(string name, List<(string name, Param p)> args, TdsWriter w)
    {
        var def = Db.Table(name);
        if (def?.Kind != "P") return false;
        if (!parseCache.TryGetValue(def.Definition, out var script))
        {
            script = parser.Parse(new StringReader(def.Definition), out var errors) as TSqlScript;
            if (errors.Count > 0) throw new SqlError(102, "Incorrect syntax in procedure " + name + ": " + errors[0].Message);
            parseCache[def.Definition] = script;
        }
        var proc = script.Batches.SelectMany(b => b.Statements).OfType<ProcedureStatementBody>().First();
        var saved = prms;
        prms = new Dictionary<string, Param>(StringComparer.OrdinalIgnoreCase);
        try
        {
            for (int i = 0; i < proc.Parameters.Count; i++)
            {
                var pp = proc.Parameters[i];
                var type = ColType.From(pp.DataType);
                var given = args.FirstOrDefault(a => a.name.Equals(pp.VariableName.Value, StringComparison.OrdinalIgnoreCase));
                if (given.p == null && i < args.Count && string.IsNullOrEmpty(args[i].name)) given = args[i];
                object v = given.p != null ? given.p.Value : pp.Value switch
                {
                    null => throw new SqlError(201, $"Procedure or function '{name}' expects parameter '{pp.VariableName.Value}', which was not supplied."),
                    StringLiteral sl => sl.Value, IntegerLiteral il => long.Parse(il.Value), NumericLiteral nl => double.Parse(nl.Value, System.Globalization.CultureInfo.InvariantCulture), _ => null,
                };
                prms[pp.VariableName.Value] = new Param { Value = v, Type = type };
            }
            foreach (var st in proc.StatementList.Statements)
                if (!ProcStatement(st, script.ScriptTokenStream, w)) break;
        }
        finally { prms = saved; }
        return true;
    }

    /// <summary>One statement of a procedure body; false after RETURN.</summary>
    bool ProcStatement(TSqlStatement st, IList<TSqlParserToken> toks, TdsWriter w)
    {
        switch (st)
        {
            case ReturnStatement: return false;
            case DeclareVariableStatement dv:
                foreach (var d in dv.Declarations)
                {
                    var p = new Param { Type = ColType.From(d.DataType) };
                    prms[d.VariableName.Value] = p;
                    if (d.Value != null) p.Value = Scalar(d.Value, toks);
                }
                return true;
            case SetVariableStatement sv:
                if (!prms.TryGetValue(sv.Variable.Name, out var pv)) throw new SqlError(137, $"Must declare the scalar variable \"{sv.Variable.Name}\".", 15);
                pv.Value = Scalar(sv.Expression, toks);
                return true;
            case BeginEndBlockStatement be:
                foreach (var x in be.StatementList.Statements) if (!ProcStatement(x, toks, w)) return false;
                return true;
            case IfStatement ifs:
            {
                var tr = new Translator(toks, this, ifs);
                bool cond;
                using (var stmt = Prepare("SELECT CASE WHEN " + tr.R(ifs.FirstTokenIndex + 1, ifs.Predicate.LastTokenIndex) + " THEN 1 ELSE 0 END"))
                {
                    Bind(stmt);
                    cond = Step(stmt) && SQLitePCL.raw.sqlite3_column_int64(stmt, 0) == 1;
                }
                var next = cond ? ifs.ThenStatement : ifs.ElseStatement;
                return next == null || ProcStatement(next, toks, w);
            }
            default:
                Statement(st, toks, w, 0xFF);
                return true;
        }
    }

    object Scalar(ScalarExpression e, IList<TSqlParserToken> toks)
    {
        var tr = new Translator(toks, this, e);
        using var stmt = Prepare("SELECT " + tr.R(e));
        Bind(stmt);
        return Step(stmt) ? Column(stmt, 0) : null;
    }
}
