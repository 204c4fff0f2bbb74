// Stand-in for SQL Server (see README): the catalogue of declared SQL Server column types kept beside each SQLite database.
using System.Text.Json;
using System.Text.Json.Serialization;
using Microsoft.Data.Sqlite;
using Microsoft.SqlServer.TransactSql.ScriptDom;

namespace SqlServerStandIn;

public enum SqlType { Int, SmallInt, TinyInt, BigInt, Float, Real, Bit, DateTime, NVarChar, VarBinary, Decimal }

public sealed class ColType
{
    public SqlType T { get; set; }
    public int Len { get; set; }          // nvarchar: characters, varbinary: bytes; -1 = max
    public byte Prec { get; set; } = 38;
    public byte Scale { get; set; }

    public ColType() { }
    public ColType(SqlType t, int len = 0) { T = t; Len = len; }

    public static readonly ColType Int = new(SqlType.Int), SmallInt = new(SqlType.SmallInt), BigInt = new(SqlType.BigInt),
        Float = new(SqlType.Float), Bit = new(SqlType.Bit), DateTime = new(SqlType.DateTime), TinyInt = new(SqlType.TinyInt);
    public static ColType NVar(int n) => new(SqlType.NVarChar, n);
    public static ColType Dec(byte p, byte s) => new(SqlType.Decimal) { Prec = p, Scale = s };

    [JsonIgnore] public bool IsString => T == SqlType.NVarChar;
    [JsonIgnore] public bool IsInteger => T is SqlType.Int or SqlType.SmallInt or SqlType.TinyInt or SqlType.BigInt;

    [JsonIgnore] public string Affinity => T switch
    {
        SqlType.Int or SqlType.SmallInt or SqlType.TinyInt or SqlType.BigInt or SqlType.Bit => "INTEGER",
        SqlType.Float or SqlType.Real or SqlType.Decimal => "REAL",
        SqlType.NVarChar => "TEXT COLLATE CI_AS",
        SqlType.DateTime => "TEXT",
        _ => "BLOB",
    };

    public override string ToString() => T switch
    {
        SqlType.NVarChar => Len < 0 ? "nvarchar(max)" : $"nvarchar({Len})",
        SqlType.VarBinary => Len < 0 ? "varbinary(max)" : $"varbinary({Len})",
        SqlType.Decimal => $"decimal({Prec},{Scale})",
        _ => T.ToString().ToLowerInvariant(),
    };

    public bool SameAs(ColType o) => T == o.T && Len == o.Len && (T != SqlType.Decimal || (Prec == o.Prec && Scale == o.Scale));

    /// <summary>Type from a T-SQL type name and its parameters ("nvarchar", "max"), as in DDL, CAST or insert bulk.</summary>
    public static ColType FromName(string name, IList<string> args)
    {
        int Arg(int i, int def) => args != null && args.Count > i ? (args[i].Equals("max", StringComparison.OrdinalIgnoreCase) ? -1 : int.Parse(args[i])) : def;
        switch (name.Trim('[', ']').ToLowerInvariant())
        {
            case "int": case "integer": return Int;
            case "smallint": return SmallInt;
            case "tinyint": return TinyInt;
            case "bigint": return BigInt;
            case "float": return Arg(0, 53) <= 24 ? new ColType(SqlType.Real) : Float;
            case "real": return new ColType(SqlType.Real);
            case "bit": return Bit;
            case "datetime": case "smalldatetime": case "datetime2": case "date": case "datetimeoffset": case "time": return DateTime;
            case "nvarchar": case "varchar": case "sysname": return NVar(name.Equals("sysname", StringComparison.OrdinalIgnoreCase) ? 128 : Arg(0, 1));
            case "nchar": case "char": return NVar(Arg(0, 1));
            case "ntext": case "text": case "xml": return NVar(-1);
            case "uniqueidentifier": return NVar(36);
            case "varbinary": case "binary": return new ColType(SqlType.VarBinary, Arg(0, 1));
            case "image": case "timestamp": case "rowversion": return new ColType(SqlType.VarBinary, -1);
            case "decimal": case "numeric": return Dec((byte)Arg(0, 18), (byte)Arg(1, 0));
            case "money": return Dec(19, 4);
            case "smallmoney": return Dec(10, 4);
            default: throw new SqlError(2715, $"Column, parameter, or variable #1: Cannot find data type {name}.");
        }
    }

    public static ColType From(DataTypeReference dt)
    {
        var name = dt.Name.BaseIdentifier.Value;
        var args = (dt as ParameterizedDataTypeReference)?.Parameters.Select(p => p is MaxLiteral ? "max" : p.Value).ToList();
        return FromName(name, args);
    }
}

public sealed class ColumnDef
{
    public string Name { get; set; }
    public ColType Type { get; set; }
    public bool NotNull { get; set; }
    public bool Identity { get; set; }
    public string Default { get; set; }      // SQLite expression
    public string DefaultName { get; set; }
}

public sealed class ConstraintDef
{
    public string Name { get; set; }
    public bool Primary { get; set; }
    public bool IsIndex { get; set; }  // CREATE [UNIQUE] INDEX rather than a constraint
    public bool Unique { get; set; }
    public List<string> Columns { get; set; } = new();
}

public sealed class TableDef
{
    public string Name { get; set; }
    public int Id { get; set; }
    public List<ColumnDef> Columns { get; set; } = new();
    public List<ConstraintDef> Constraints { get; set; } = new();
    public string Kind { get; set; }                 // null: table; V view, TR trigger, P procedure
    public string Parent { get; set; }               // a trigger's table
    public string Definition { get; set; }           // T-SQL text of a view, trigger or procedure
    public List<string> SqliteSql { get; set; }      // SQLite statements that make a trigger
    [JsonIgnore] public bool IsTable => Kind == null;

    public ColumnDef Col(string name) => Columns.FirstOrDefault(c => c.Name.Equals(name, StringComparison.OrdinalIgnoreCase));
    [JsonIgnore] public ConstraintDef Pk => Constraints.FirstOrDefault(c => c.Primary);
    public bool IsKey(string col) => Pk?.Columns.Any(c => c.Equals(col, StringComparison.OrdinalIgnoreCase)) == true;
    public TableDef Clone() => JsonSerializer.Deserialize<TableDef>(JsonSerializer.Serialize(this));

    /// <summary>The identity column that is the whole primary key: SQLite's INTEGER PRIMARY KEY.</summary>
    [JsonIgnore] public ColumnDef RowidIdentity
    {
        get
        {
            var pk = Pk;
            var id = Columns.FirstOrDefault(c => c.Identity);
            return id != null && pk != null && pk.Columns.Count == 1 && pk.Columns[0].Equals(id.Name, StringComparison.OrdinalIgnoreCase) ? id : null;
        }
    }

    public static string Q(string id) => "\"" + id.Replace("\"", "\"\"") + "\"";

    /// <summary>SQLite DDL for this table under the given SQLite name, plus trigger/index statements.</summary>
    public List<string> SqliteDdl(string asName)
    {
        var rowid = RowidIdentity;
        var parts = new List<string>();
        foreach (var c in Columns)
        {
            if (c == rowid) { parts.Add(Q(c.Name) + " INTEGER PRIMARY KEY AUTOINCREMENT"); continue; }
            parts.Add(Q(c.Name) + " " + c.Type.Affinity + (c.NotNull && !c.Identity ? " NOT NULL" : "") + (c.Default != null ? " DEFAULT (" + c.Default + ")" : ""));
        }
        foreach (var k in Constraints.Where(k => !k.IsIndex))
        {
            if (k.Primary && rowid != null) continue;
            parts.Add((k.Primary ? "PRIMARY KEY (" : "UNIQUE (") + string.Join(", ", k.Columns.Select(Q)) + ")");
        }
        var list = new List<string> { $"CREATE TABLE {Q(asName)} ({string.Join(", ", parts)})" };
        return list;
    }

    public List<string> SqliteExtras()
    {
        var list = new List<string>();
        var rowid = RowidIdentity;
        foreach (var c in Columns.Where(c => c.Identity && c != rowid))
            list.Add($"CREATE TRIGGER {Q("__ident_" + Name + "_" + c.Name)} AFTER INSERT ON {Q(Name)} WHEN NEW.{Q(c.Name)} IS NULL BEGIN " +
                     $"UPDATE {Q(Name)} SET {Q(c.Name)} = (SELECT IFNULL(MAX({Q(c.Name)}), 0) + 1 FROM {Q(Name)}) WHERE rowid = NEW.rowid; END");
        foreach (var k in Constraints.Where(k => k.IsIndex))
            list.Add($"CREATE {(k.Unique ? "UNIQUE " : "")}INDEX {Q("__idx_" + Name + "_" + k.Name)} ON {Q(Name)} ({string.Join(", ", k.Columns.Select(Q))})");
        return list;
    }
}

/// <summary>One database: a SQLite file plus its catalogue (shared by all sessions on it).</summary>
public sealed class Database
{
    public string Name;
    public string Path;
    public readonly object Lock = new();
    public Dictionary<string, TableDef> Tables = new(StringComparer.OrdinalIgnoreCase);
    int nextId = 1000;
    bool loaded;

    public TableDef Table(string name)
    {
        lock (Lock) return Tables.TryGetValue(name, out var t) ? t : null;
    }

    public List<TableDef> AllTables()
    {
        lock (Lock) return Tables.Values.Where(t => t.IsTable).OrderBy(t => t.Name, StringComparer.OrdinalIgnoreCase).ToList();
    }

    public List<TableDef> AllObjects()
    {
        lock (Lock) return Tables.Values.OrderBy(t => t.Name, StringComparer.OrdinalIgnoreCase).ToList();
    }

    public void EnsureLoaded(SqliteConnection c)
    {
        lock (Lock)
        {
            if (loaded) return;
            Exec(c, "CREATE TABLE IF NOT EXISTS __standin_catalog (name TEXT PRIMARY KEY COLLATE NOCASE, def TEXT NOT NULL)");
            using var cmd = c.CreateCommand();
            cmd.CommandText = "SELECT def FROM __standin_catalog";
            using var r = cmd.ExecuteReader();
            while (r.Read())
            {
                var t = JsonSerializer.Deserialize<TableDef>(r.GetString(0));
                Tables[t.Name] = t;
                nextId = Math.Max(nextId, t.Id + 1);
            }
            loaded = true;
        }
    }

    public int NewId() { lock (Lock) return nextId++; }

    public void Save(SqliteConnection c, TableDef t)
    {
        using var cmd = c.CreateCommand();
        cmd.CommandText = "INSERT OR REPLACE INTO __standin_catalog (name, def) VALUES ($n, $d)";
        cmd.Parameters.AddWithValue("$n", t.Name);
        cmd.Parameters.AddWithValue("$d", JsonSerializer.Serialize(t));
        cmd.ExecuteNonQuery();
        lock (Lock) Tables[t.Name] = t;
    }

    public void Remove(SqliteConnection c, string name)
    {
        using var cmd = c.CreateCommand();
        cmd.CommandText = "DELETE FROM __standin_catalog WHERE name = $n";
        cmd.Parameters.AddWithValue("$n", name);
        cmd.ExecuteNonQuery();
        lock (Lock) Tables.Remove(name);
    }

    public static void Exec(SqliteConnection c, string sql)
    {
        using var cmd = c.CreateCommand();
        cmd.CommandText = sql;
        cmd.ExecuteNonQuery();
    }

    /// <summary>Creates a table in SQLite from its definition and records it.</summary>
    public void Create(SqliteConnection c, TableDef t)
    {
        foreach (var s in t.SqliteDdl(t.Name)) Exec(c, s);
        foreach (var s in t.SqliteExtras()) Exec(c, s);
        Save(c, t);
    }

    /// <summary>Rebuilds the SQLite table for a changed definition, keeping the rows of the columns both have.</summary>
    public void Rebuild(SqliteConnection c, TableDef old, TableDef t)
    {
        const string tmp = "__standin_rebuild";
        Exec(c, "PRAGMA legacy_alter_table=ON"); // views and triggers that name the table are not re-checked while it is swapped
        try { RebuildSwap(c, old, t, tmp); }
        finally { Exec(c, "PRAGMA legacy_alter_table=OFF"); }
    }

    void RebuildSwap(SqliteConnection c, TableDef old, TableDef t, string tmp)
    {
        Exec(c, $"DROP TABLE IF EXISTS {TableDef.Q(tmp)}");
        foreach (var s in t.SqliteDdl(tmp)) Exec(c, s);
        var common = t.Columns.Where(n => old.Col(n.Name) != null).Select(n => TableDef.Q(n.Name)).ToList();
        if (common.Count > 0)
            Exec(c, $"INSERT INTO {TableDef.Q(tmp)} ({string.Join(", ", common)}) SELECT {string.Join(", ", common)} FROM {TableDef.Q(old.Name)}");
        foreach (var n in t.Columns.Where(n => n.Identity && old.Col(n.Name) == null && n != t.RowidIdentity))
            Exec(c, $"UPDATE {TableDef.Q(tmp)} SET {TableDef.Q(n.Name)} = (SELECT COUNT(*) FROM {TableDef.Q(tmp)} AS x WHERE x.rowid <= {TableDef.Q(tmp)}.rowid)");
        Exec(c, $"DROP TABLE {TableDef.Q(old.Name)}");
        Exec(c, $"ALTER TABLE {TableDef.Q(tmp)} RENAME TO {TableDef.Q(t.Name)}");
        foreach (var s in t.SqliteExtras()) Exec(c, s);
        foreach (var tr in AllObjects().Where(o => o.Kind == "TR" && t.Name.Equals(o.Parent, StringComparison.OrdinalIgnoreCase)))
            foreach (var s in tr.SqliteSql) Exec(c, s);
        Save(c, t);
    }
}

/// <summary>An error reported to the client as a SQL Server error.</summary>
public sealed class SqlError : Exception
{
    public int Number;
    public byte Class;
    public SqlError(int number, string message, byte cls = 16) : base(message) { Number = number; Class = cls; }
}
