// Stand-in for SQL Server (see README): CREATE/ALTER/DROP statements kept in the catalogue and applied to SQLite.
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

public sealed partial class Session
{
    static string ColOf(ColumnWithSortOrder c) => c.Column.MultiPartIdentifier.Identifiers.Last().Value;

    TableDef MustTable(SchemaObjectName n)
    {
        var t = Db.Table(n.BaseIdentifier.Value);
        if (t == null || !t.IsTable) throw new SqlError(4902, $"Cannot find the object \"{n.BaseIdentifier.Value}\" because it does not exist or you do not have permissions.");
        return t.Clone();
    }

    static string AutoName(string prefix, TableDef t) => $"{prefix}__{t.Name}__{Guid.NewGuid().ToString("N").Substring(0, 16).ToUpperInvariant()}";

    void AddColumn(TableDef t, ColumnDefinition cd)
    {
        if (t.Col(cd.ColumnIdentifier.Value) != null)
            throw new SqlError(2705, $"Column names in each table must be unique. Column name '{cd.ColumnIdentifier.Value}' in table '{t.Name}' is specified more than once.");
        if (cd.DataType == null) throw new SqlError(50000, "Computed columns are not supported by the stand-in.");
        var col = new ColumnDef { Name = cd.ColumnIdentifier.Value, Type = ColType.From(cd.DataType), Identity = cd.IdentityOptions != null };
        if (col.Identity) col.NotNull = true;
        t.Columns.Add(col);
        if (cd.DefaultConstraint != null) { col.Default = DefaultSql(cd.DefaultConstraint.Expression); col.DefaultName = cd.DefaultConstraint.ConstraintIdentifier?.Value ?? AutoName("DF", t); }
        foreach (var c in cd.Constraints)
        {
            switch (c)
            {
                case NullableConstraintDefinition n: col.NotNull = !n.Nullable || col.Identity; break;
                case UniqueConstraintDefinition u:
                    AddKey(t, u.ConstraintIdentifier?.Value, u.IsPrimaryKey, new List<string> { col.Name });
                    break;
            }
        }
    }

    void AddKey(TableDef t, string name, bool primary, List<string> cols)
    {
        if (primary && t.Pk != null) throw new SqlError(1779, $"Table '{t.Name}' already has a primary key defined on it.");
        name ??= AutoName(primary ? "PK" : "UQ", t);
        if (Db.AllTables().Any(x => x.Name != t.Name && x.Constraints.Any(k => k.Name.Equals(name, StringComparison.OrdinalIgnoreCase)))
            || t.Constraints.Any(k => k.Name.Equals(name, StringComparison.OrdinalIgnoreCase)))
            throw new SqlError(2714, $"There is already an object named '{name}' in the database.");
        foreach (var c in cols)
        {
            var col = t.Col(c) ?? throw new SqlError(1911, $"Column name '{c}' does not exist in the target table or view.");
            if (primary) col.NotNull = true;
        }
        t.Constraints.Add(new ConstraintDef { Name = name, Primary = primary, Unique = true, Columns = cols.Select(c => t.Col(c).Name).ToList() });
    }

    void AddConstraint(TableDef t, ConstraintDefinition c)
    {
        if (c is UniqueConstraintDefinition u)
            AddKey(t, u.ConstraintIdentifier?.Value, u.IsPrimaryKey, u.Columns.Select(ColOf).ToList());
        else if (c is DefaultConstraintDefinition d && d.Column != null)
        {
            var col = t.Col(d.Column.Value) ?? throw new SqlError(1752, $"Column '{d.Column.Value}' in table '{t.Name}' is invalid for creating a default constraint.");
            col.Default = DefaultSql(d.Expression);
            col.DefaultName = d.ConstraintIdentifier?.Value ?? AutoName("DF", t);
        }
        // FOREIGN KEY, CHECK and DEFAULT constraints are not kept
    }

    /// <summary>A DEFAULT value as a SQLite expression (constants and the current date).</summary>
    static string DefaultSql(ScalarExpression e) => e switch
    {
        ParenthesisExpression p => DefaultSql(p.Expression),
        IntegerLiteral or NumericLiteral or RealLiteral or MoneyLiteral => ((Literal)e).Value,
        StringLiteral s => Translator.StringLit(s.Value),
        NullLiteral => "NULL",
        UnaryExpression { UnaryExpressionType: UnaryExpressionType.Negative } u => "-" + DefaultSql(u.Expression),
        FunctionCall f when f.FunctionName.Value.ToUpperInvariant() is "GETDATE" or "SYSDATETIME" => "strftime('%Y-%m-%d %H:%M:%f', 'now', 'localtime')",
        FunctionCall f when f.FunctionName.Value.ToUpperInvariant() is "GETUTCDATE" or "SYSUTCDATETIME" => "strftime('%Y-%m-%d %H:%M:%f', 'now')",
        FunctionCall f when f.FunctionName.Value.ToUpperInvariant() == "NEWID" => "upper(hex(randomblob(16)))",
        _ => throw new SqlError(50000, "This DEFAULT expression is not supported by the stand-in."),
    };

    void CheckNotInKey(TableDef t, string col)
    {
        var k = t.Constraints.FirstOrDefault(k => k.Columns.Any(c => c.Equals(col, StringComparison.OrdinalIgnoreCase)));
        if (k != null) throw new SqlError(5074, $"The object '{k.Name}' is dependent on column '{col}'.");
    }

    /// <summary>Runs a DDL statement; false when the statement is not DDL the stand-in knows.</summary>
    bool Ddl(TSqlStatement st, TdsWriter w)
    {
        switch (st)
        {
            case CreateTableStatement ct:
            {
                var name = ct.SchemaObjectName.BaseIdentifier.Value;
                if (name.StartsWith("#")) throw new SqlError(50000, "Temporary tables are not supported by the stand-in.");
                if (Db.Table(name) != null) throw new SqlError(2714, $"There is already an object named '{name}' in the database.");
                var t = new TableDef { Name = name, Id = Db.NewId() };
                foreach (var cd in ct.Definition.ColumnDefinitions) AddColumn(t, cd);
                foreach (var c in ct.Definition.TableConstraints) AddConstraint(t, c);
                InDdl(() => Db.Create(conn, t));
                return true;
            }
            case AlterTableAddTableElementStatement add:
            {
                var old = MustTable(add.SchemaObjectName);
                var t = old.Clone();
                foreach (var cd in add.Definition.ColumnDefinitions) AddColumn(t, cd);
                foreach (var c in add.Definition.TableConstraints) AddConstraint(t, c);
                bool simple = t.Constraints.Count == old.Constraints.Count
                              && System.Text.Json.JsonSerializer.Serialize(old.Columns) == System.Text.Json.JsonSerializer.Serialize(t.Columns.Take(old.Columns.Count))
                              && t.Columns.Skip(old.Columns.Count).All(c => !c.NotNull && !c.Identity && c.Default == null);
                InDdl(() =>
                {
                    if (simple)
                    {
                        foreach (var c in t.Columns.Skip(old.Columns.Count))
                            Database.Exec(conn, $"ALTER TABLE {TableDef.Q(t.Name)} ADD COLUMN {TableDef.Q(c.Name)} {c.Type.Affinity}");
                        Db.Save(conn, t);
                    }
                    else Db.Rebuild(conn, old, t);
                });
                return true;
            }
            case AlterTableAlterColumnStatement ac:
            {
                var old = MustTable(ac.SchemaObjectName);
                var t = old.Clone();
                var col = t.Col(ac.ColumnIdentifier.Value)
                          ?? throw new SqlError(4924, $"ALTER TABLE ALTER COLUMN failed because column '{ac.ColumnIdentifier.Value}' does not exist in table '{t.Name}'.");
                if (ac.DataType == null) return true;
                var type = ColType.From(ac.DataType);
                bool notNull = ac.AlterTableAlterColumnOption == AlterTableAlterColumnOption.NotNull;
                if (!type.SameAs(col.Type) || notNull != col.NotNull) CheckNotInKey(t, col.Name);
                col.Type = type; col.NotNull = notNull;
                InDdl(() => Db.Rebuild(conn, old, t));
                return true;
            }
            case AlterTableDropTableElementStatement dr:
            {
                var old = MustTable(dr.SchemaObjectName);
                var t = old.Clone();
                foreach (var el in dr.AlterTableDropTableElements)
                {
                    var n = el.Name.Value;
                    if (el.TableElementType == TableElementType.Column)
                    {
                        var col = t.Col(n);
                        if (col == null)
                        {
                            if (el.IsIfExists) continue;
                            throw new SqlError(4924, $"ALTER TABLE DROP COLUMN failed because column '{n}' does not exist in table '{t.Name}'.");
                        }
                        var k = t.Constraints.FirstOrDefault(k => k.Columns.Any(c => c.Equals(n, StringComparison.OrdinalIgnoreCase)));
                        if (k != null) throw new SqlError(5074, $"The object '{k.Name}' is dependent on column '{n}'.");
                        t.Columns.Remove(col);
                    }
                    else
                    {
                        var dc = t.Columns.FirstOrDefault(c => n.Equals(c.DefaultName, StringComparison.OrdinalIgnoreCase));
                        if (dc != null) { dc.Default = dc.DefaultName = null; continue; }
                        var k = t.Constraints.FirstOrDefault(k => k.Name.Equals(n, StringComparison.OrdinalIgnoreCase) && (k.IsIndex == (el.TableElementType == TableElementType.Index)));
                        if (k == null)
                        {
                            if (el.IsIfExists) continue;
                            throw new SqlError(3728, $"'{n}' is not a constraint.");
                        }
                        t.Constraints.Remove(k);
                    }
                }
                InDdl(() => Db.Rebuild(conn, old, t));
                return true;
            }
            case DropTableStatement dt:
            {
                foreach (var o in dt.Objects)
                {
                    var t = Db.Table(o.BaseIdentifier.Value);
                    if (t == null || !t.IsTable)
                    {
                        if (dt.IsIfExists) continue;
                        throw new SqlError(3701, $"Cannot drop the table '{o.BaseIdentifier.Value}', because it does not exist or you do not have permission.");
                    }
                    InDdl(() => { Database.Exec(conn, $"DROP TABLE {TableDef.Q(t.Name)}"); Db.Remove(conn, t.Name); });
                }
                return true;
            }
            case CreateIndexStatement ci:
            {
                var old = MustTable(ci.OnName);
                var t = old.Clone();
                if (t.Constraints.Any(k => k.Name.Equals(ci.Name.Value, StringComparison.OrdinalIgnoreCase)))
                    throw new SqlError(1913, $"The operation failed because an index or statistics with name '{ci.Name.Value}' already exists on table '{t.Name}'.");
                var k = new ConstraintDef { Name = ci.Name.Value, IsIndex = true, Unique = ci.Unique, Columns = ci.Columns.Select(ColOf).ToList() };
                t.Constraints.Add(k);
                InDdl(() =>
                {
                    Database.Exec(conn, $"CREATE {(k.Unique ? "UNIQUE " : "")}INDEX {TableDef.Q("__idx_" + t.Name + "_" + k.Name)} ON {TableDef.Q(t.Name)} ({string.Join(", ", k.Columns.Select(TableDef.Q))})");
                    Db.Save(conn, t);
                });
                return true;
            }
            case DropIndexStatement di:
            {
                foreach (var cl in di.DropIndexClauses)
                {
                    string idx, table;
                    if (cl is DropIndexClause d) { idx = d.Index.Value; table = d.Object.BaseIdentifier.Value; }
                    else if (cl is BackwardsCompatibleDropIndexClause b) { idx = b.Index.BaseIdentifier.Value; table = b.Index.SchemaIdentifier?.Value ?? ""; }
                    else continue;
                    var old = Db.Table(table) ?? throw new SqlError(3701, $"Cannot drop the index '{table}.{idx}', because it does not exist or you do not have permission.");
                    var t = old.Clone();
                    var k = t.Constraints.FirstOrDefault(k => k.Name.Equals(idx, StringComparison.OrdinalIgnoreCase));
                    if (k == null)
                    {
                        if (di.IsIfExists) continue;
                        throw new SqlError(3701, $"Cannot drop the index '{t.Name}.{idx}', because it does not exist or you do not have permission.");
                    }
                    if (!k.IsIndex)
                        throw new SqlError(3723, $"An explicit DROP INDEX is not allowed on index '{t.Name}.{idx}'. It is being used for {(k.Primary ? "PRIMARY KEY" : "UNIQUE KEY")} constraint enforcement.");
                    t.Constraints.Remove(k);
                    InDdl(() =>
                    {
                        Database.Exec(conn, $"DROP INDEX IF EXISTS {TableDef.Q("__idx_" + t.Name + "_" + k.Name)}");
                        Db.Save(conn, t);
                    });
                }
                return true;
            }
            case DropStatisticsStatement:
                return true; // the stand-in keeps no user statistics
            case CreateStatisticsStatement: case UpdateStatisticsStatement:
                return true;
        }
        return false;
    }

    void InDdl(Action a)
    {
        Database.Exec(conn, "SAVEPOINT standin_ddl");
        try
        {
            a();
            Database.Exec(conn, "RELEASE standin_ddl");
        }
        catch
        {
            try { Database.Exec(conn, "ROLLBACK TO standin_ddl"); Database.Exec(conn, "RELEASE standin_ddl"); } catch { }
            throw;
        }
    }
}
