// Stand-in for SQL Server (see README): SQL Server's collation, functions and system views on a SQLite connection.
using System.Collections.Concurrent;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;

namespace SqlServerStandIn;

public static class SqliteSetup
{
    static readonly CompareInfo Ci = CultureInfo.InvariantCulture.CompareInfo;
    const CompareOptions CiAs = CompareOptions.IgnoreCase | CompareOptions.IgnoreKanaType | CompareOptions.IgnoreWidth;
    static readonly ConcurrentDictionary<string, Regex> LikeCache = new();

    /// <summary>SQL Server's default collation: case-insensitive, accent-sensitive, trailing spaces ignored.</summary>
    public static int CompareCiAs(string a, string b) => Ci.Compare(a.TrimEnd(' '), b.TrimEnd(' '), CiAs);

    public static Regex LikeRegex(string pattern, string esc = null) => LikeCache.GetOrAdd(pattern + "\u0001" + esc, _ =>
    {
        var p = pattern;
        var sb = new StringBuilder("^");
        for (int i = 0; i < p.Length; i++)
        {
            char c = p[i];
            if (!string.IsNullOrEmpty(esc) && c == esc[0] && i + 1 < p.Length) { sb.Append(Regex.Escape(p[++i].ToString())); continue; }
            if (c == '%') sb.Append(".*");
            else if (c == '_') sb.Append('.');
            else if (c == '[')
            {
                int j = p.IndexOf(']', i + 1);
                if (j < 0) { sb.Append(@"\["); continue; }
                var body = p.Substring(i + 1, j - i - 1);
                bool neg = body.StartsWith('^');
                if (neg) body = body.Substring(1);
                sb.Append('[').Append(neg ? "^" : "").Append(body.Replace(@"\", @"\\").Replace("[", @"\[")).Append(']');
                i = j;
            }
            else sb.Append(Regex.Escape(c.ToString()));
        }
        sb.Append(@"\z");
        return new Regex(sb.ToString(), RegexOptions.IgnoreCase | RegexOptions.CultureInvariant | RegexOptions.Singleline);
    });

    static object Arg(object o) => o is DBNull ? null : o;

    public static void Register(SqliteConnection c, Session s)
    {
        c.CreateCollation("CI_AS", CompareCiAs);
        c.CreateFunction("like", (string pat, string val) => pat == null || val == null ? (bool?)null : LikeRegex(pat).IsMatch(val), isDeterministic: true);
        c.CreateFunction("like", (string pat, string val, string esc) => pat == null || val == null ? (bool?)null : LikeRegex(pat, esc).IsMatch(val), isDeterministic: true);
        c.CreateFunction("__rowcount", () => s.LastRowCount);
        c.CreateFunction("__trancount", () => (long)s.TranCount);
        c.CreateFunction("__spid", () => (long)s.Spid);
        c.CreateFunction("scope_identity", () => s.LastIdentity);
        c.CreateFunction("ident_current", (string t) =>
        {
            var def = t == null ? null : s.Db.Table(t.Split('.').Last().Trim('[', ']', '"'));
            var id = def?.Columns.FirstOrDefault(x => x.Identity);
            if (id == null) return (object)null;
            using var cmd = c.CreateCommand();
            cmd.CommandText = $"SELECT MAX({TableDef.Q(id.Name)}) FROM {TableDef.Q(def.Name)}";
            var v = cmd.ExecuteScalar();
            return v is DBNull ? 1L : v;
        });
        c.CreateFunction("getdate", () => Conv.DateText(DateTime.Now));
        c.CreateFunction("getutcdate", () => Conv.DateText(DateTime.UtcNow));
        c.CreateFunction("sysdatetime", () => Conv.DateText(DateTime.Now));
        c.CreateFunction("newid", () => Guid.NewGuid().ToString("D").ToUpperInvariant());
        c.CreateFunction("db_name", () => s.Db.Name);
        c.CreateFunction("serverproperty", (string p) => (p ?? "").ToLowerInvariant() switch
        {
            "engineedition" => (object)3L, "productversion" => "11.0.3000.0", "productlevel" => "RTM", "edition" => "Developer Edition (64-bit)",
            "servername" or "machinename" => "STANDIN", "collation" => TdsConst.CollationName, "isintegratedsecurityonly" => 0L, _ => null,
        });
        c.CreateFunction("db_id", () => (long?)s.Server.DatabaseId(s.Db.Name));
        c.CreateFunction("db_id", (string n) => n == null ? null : s.Server.DatabaseId(n));
        c.CreateFunction("object_id", (string n) => s.ObjectId(n));
        // The type argument is ignored here, so any object with the name gives its id, unlike SQL
        // Server, where OBJECT_ID returns NULL when the object is not of the given type.
        c.CreateFunction("object_id", (string n, string type) => s.ObjectId(n));
        c.CreateFunction("year", (object d) => Arg(d) == null ? (long?)null : Conv.ToDate(d).Year);
        c.CreateFunction("month", (object d) => Arg(d) == null ? (long?)null : Conv.ToDate(d).Month);
        c.CreateFunction("day", (object d) => Arg(d) == null ? (long?)null : Conv.ToDate(d).Day);
        c.CreateFunction("len", (object v) => Arg(v) == null ? (long?)null : Conv.ToStr(v).TrimEnd(' ').Length);
        // A negative length is clamped to 0 and gives an empty string here, unlike SQL Server,
        // where LEFT and RIGHT raise an error for a negative length.
        c.CreateFunction("left", (object v, long n) => Arg(v) == null ? null : Conv.ToStr(v).Substring(0, (int)Math.Clamp(n, 0, Conv.ToStr(v).Length)));
        c.CreateFunction("right", (object v, long n) => Arg(v) == null ? null : Conv.ToStr(v).Substring(Conv.ToStr(v).Length - (int)Math.Clamp(n, 0, Conv.ToStr(v).Length)));
        c.CreateFunction("substring", (object v, long start, long len) =>
        {
            if (Arg(v) == null) return null;
            var x = Conv.ToStr(v);
            long from = Math.Max(start, 1), to = Math.Min(start + len, x.Length + 1);
            // A negative length leaves to at or below from, so this gives an empty string, unlike
            // SQL Server, where SUBSTRING raises an error for a negative length.
            return to <= from ? "" : x.Substring((int)from - 1, (int)(to - from));
        });
        c.CreateFunction("charindex", (string find, object v) => find == null || Arg(v) == null ? (long?)null : Ci.IndexOf(Conv.ToStr(v), find, CiAs) + 1);
        c.CreateFunction("charindex", (string find, object v, long start) => find == null || Arg(v) == null ? (long?)null
            : Ci.IndexOf(Conv.ToStr(v), find, (int)Math.Clamp(start - 1, 0, Conv.ToStr(v).Length), CiAs) + 1);
        // Currency symbols are not accepted by this parse, so a value such as '$' gives 0 here,
        // unlike SQL Server, where ISNUMERIC returns 1 for it.
        c.CreateFunction("isnumeric", (object v) => Arg(v) switch { null => 0L, long or double => 1L,
            _ => double.TryParse(Conv.ToStr(v), NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out _) ? 1L : 0L });
        // Every string is counted as two bytes per character and every other non-binary value as 8
        // bytes, unlike SQL Server, where varchar data counts one byte per character and an int
        // counts 4.
        c.CreateFunction("datalength", (object v) => Arg(v) switch { null => (long?)null, byte[] b => b.Length, string x => x.Length * 2L, _ => 8L });
        c.CreateFunction("ceiling", (double? v) => v == null ? (double?)null : Math.Ceiling(v.Value));
        c.CreateFunction("floor", (double? v) => v == null ? (double?)null : Math.Floor(v.Value));
        c.CreateFunction("power", (double? a, double? b) => a == null || b == null ? (double?)null : Math.Pow(a.Value, b.Value));
        c.CreateFunction("sqrt", (double? v) => v == null ? (double?)null : Math.Sqrt(v.Value));
        // Decimal columns always report 17 here, unlike SQL Server, where the length is 5, 9, 13
        // or 17 depending on the declared precision.
        c.CreateFunction("col_length", (string t, string col) =>
        {
            var def = t == null || col == null ? null : s.Db.Table(t.Split('.').Last().Trim('[', ']', '"'))?.Col(col);
            if (def == null) return (long?)null;
            return def.Type.T switch
            {
                SqlType.NVarChar => def.Type.Len < 0 ? -1 : def.Type.Len * 2, SqlType.VarBinary => def.Type.Len, SqlType.Int => 4, SqlType.SmallInt => 2,
                SqlType.TinyInt => 1, SqlType.Bit => 1, SqlType.Real => 4, SqlType.Decimal => 17, _ => 8,
            };
        });
        c.CreateFunction("__tostring", (object v) => Arg(v) == null ? null : Conv.ToStr(v));
        c.CreateFunction("__todatetime", (object v) => Arg(v) == null ? null : Conv.DateText(Conv.ToDate(v)));
        c.CreateFunction("__dateadd", (string part, object n, object d) =>
        {
            if (Arg(n) == null || Arg(d) == null) return null;
            var dt = Conv.ToDate(d); long k = Conv.ToLong(n);
            dt = Part(part) switch
            {
                "year" => dt.AddYears((int)k), "quarter" => dt.AddMonths((int)k * 3), "month" => dt.AddMonths((int)k),
                "day" => dt.AddDays(k), "week" => dt.AddDays(7 * k), "hour" => dt.AddHours(k), "minute" => dt.AddMinutes(k),
                "second" => dt.AddSeconds(k), "millisecond" => dt.AddMilliseconds(k),
                _ => throw new SqlError(155, $"'{part}' is not a recognized dateadd option."),
            };
            return Conv.DateText(dt);
        });
        c.CreateFunction("__datediff", (string part, object a, object b) =>
        {
            if (Arg(a) == null || Arg(b) == null) return (long?)null;
            var x = Conv.ToDate(a); var y = Conv.ToDate(b);
            // Weeks are whole days divided by 7, unlike SQL Server, which counts week boundaries
            // crossed. Any part not named here, such as quarter, silently falls through to
            // milliseconds instead of raising an error.
            return Part(part) switch
            {
                "year" => y.Year - x.Year, "month" => (y.Year - x.Year) * 12 + y.Month - x.Month,
                "day" => (long)(y.Date - x.Date).TotalDays, "week" => (long)((y.Date - x.Date).TotalDays / 7),
                "hour" => (long)(new DateTime(y.Year, y.Month, y.Day, y.Hour, 0, 0) - new DateTime(x.Year, x.Month, x.Day, x.Hour, 0, 0)).TotalHours,
                "minute" => (long)(y.AddSeconds(-y.Second).AddMilliseconds(-y.Millisecond) - x.AddSeconds(-x.Second).AddMilliseconds(-x.Millisecond)).TotalMinutes,
                "second" => (long)(y.AddMilliseconds(-y.Millisecond) - x.AddMilliseconds(-x.Millisecond)).TotalSeconds,
                _ => (long)(y - x).TotalMilliseconds,
            };
        });
        c.CreateFunction("__datepart", (string part, object d) =>
        {
            if (Arg(d) == null) return (long?)null;
            var x = Conv.ToDate(d);
            return Part(part) switch
            {
                "year" => x.Year, "quarter" => (x.Month + 2) / 3, "month" => x.Month, "day" => x.Day, "dayofyear" => x.DayOfYear,
                "weekday" => (int)x.DayOfWeek + 1, "hour" => x.Hour, "minute" => x.Minute, "second" => x.Second, "millisecond" => x.Millisecond,
                _ => throw new SqlError(155, $"'{part}' is not a recognized datepart option."),
            };
        });
    }

    static string Part(string p) => p.ToLowerInvariant() switch
    {
        "yy" or "yyyy" or "year" => "year", "qq" or "q" or "quarter" => "quarter", "mm" or "m" or "month" => "month",
        "dd" or "d" or "day" => "day", "dy" or "y" or "dayofyear" => "dayofyear", "wk" or "ww" or "week" => "week", "dw" or "weekday" => "weekday",
        "hh" or "hour" => "hour", "mi" or "n" or "minute" => "minute", "ss" or "s" or "second" => "second", "ms" or "millisecond" => "millisecond",
        var x => x,
    };
}

/// <summary>sys.* and INFORMATION_SCHEMA views, filled into TEMP tables before a statement that reads them.</summary>
public static class SystemViews
{
    public static readonly Dictionary<string, TableDef> Defs = new(StringComparer.OrdinalIgnoreCase);

    static void Def(string key, params (string, ColType)[] cols)
    {
        var t = new TableDef { Name = SqliteName(key) };
        foreach (var (n, ty) in cols) t.Columns.Add(new ColumnDef { Name = n, Type = ty });
        Defs[key] = t;
    }

    public static string SqliteName(string key) => "__" + key.Replace('.', '_');

    static SystemViews()
    {
        var n128 = ColType.NVar(128);
        Def("information_schema.tables", ("TABLE_CATALOG", n128), ("TABLE_SCHEMA", n128), ("TABLE_NAME", n128), ("TABLE_TYPE", ColType.NVar(10)));
        Def("information_schema.columns", ("TABLE_CATALOG", n128), ("TABLE_SCHEMA", n128), ("TABLE_NAME", n128), ("COLUMN_NAME", n128),
            ("ORDINAL_POSITION", ColType.Int), ("COLUMN_DEFAULT", ColType.NVar(4000)), ("IS_NULLABLE", ColType.NVar(3)), ("DATA_TYPE", n128),
            ("CHARACTER_MAXIMUM_LENGTH", ColType.Int), ("CHARACTER_OCTET_LENGTH", ColType.Int), ("NUMERIC_PRECISION", ColType.TinyInt),
            ("NUMERIC_PRECISION_RADIX", ColType.SmallInt), ("NUMERIC_SCALE", ColType.Int), ("DATETIME_PRECISION", ColType.SmallInt),
            ("CHARACTER_SET_CATALOG", n128), ("CHARACTER_SET_SCHEMA", n128), ("CHARACTER_SET_NAME", n128),
            ("COLLATION_CATALOG", n128), ("COLLATION_SCHEMA", n128), ("COLLATION_NAME", n128),
            ("DOMAIN_CATALOG", n128), ("DOMAIN_SCHEMA", n128), ("DOMAIN_NAME", n128));
        Def("sys.databases", ("name", n128), ("database_id", ColType.Int), ("state", ColType.TinyInt), ("snapshot_isolation_state", ColType.TinyInt),
            ("is_read_committed_snapshot_on", ColType.Bit));
        Def("sys.tables", ("name", n128), ("object_id", ColType.Int), ("schema_id", ColType.Int), ("type", ColType.NVar(2)));
        Def("sys.objects", ("name", n128), ("object_id", ColType.Int), ("schema_id", ColType.Int), ("type", ColType.NVar(2)), ("type_desc", ColType.NVar(60)), ("parent_object_id", ColType.Int));
        Def("sys.columns", ("object_id", ColType.Int), ("name", n128), ("column_id", ColType.Int), ("is_nullable", ColType.Bit), ("is_identity", ColType.Bit), ("max_length", ColType.SmallInt));
        Def("sys.indexes", ("object_id", ColType.Int), ("name", n128), ("index_id", ColType.Int), ("type", ColType.TinyInt), ("type_desc", ColType.NVar(60)),
            ("is_unique", ColType.Bit), ("is_primary_key", ColType.Bit), ("is_unique_constraint", ColType.Bit));
        Def("sys.stats", ("object_id", ColType.Int), ("name", n128), ("stats_id", ColType.Int), ("auto_created", ColType.Bit), ("user_created", ColType.Bit));
        Def("sys.schemas", ("name", n128), ("schema_id", ColType.Int));
        Def("sys.procedures", ("name", n128), ("object_id", ColType.Int));
        Def("sys.views", ("name", n128), ("object_id", ColType.Int));
        Def("sys.triggers", ("name", n128), ("object_id", ColType.Int), ("parent_id", ColType.Int));
        Def("sys.types", ("name", n128), ("user_type_id", ColType.Int), ("is_user_defined", ColType.Bit), ("is_table_type", ColType.Bit));
        Def("sys.table_types", ("name", n128), ("user_type_id", ColType.Int));
        Def("sys.sql_modules", ("object_id", ColType.Int), ("definition", ColType.NVar(-1)));
        Def("sys.foreign_keys", ("name", n128), ("object_id", ColType.Int), ("parent_object_id", ColType.Int));
        Def("sys.key_constraints", ("name", n128), ("object_id", ColType.Int), ("parent_object_id", ColType.Int), ("type", ColType.NVar(2)));
    }

    /// <summary>Rows of a view for the given database.</summary>
    public static IEnumerable<object[]> Rows(string key, Session s)
    {
        var tables = s.Db.AllTables();
        var all = s.Db.AllObjects();
        var objs = all.Where(t => t.Kind != "TT").ToList();
        static string Type(TableDef t) => t.Kind ?? "U";
        static string Desc(TableDef t) => t.Kind switch { "V" => "VIEW", "TR" => "SQL_TRIGGER", "P" => "SQL_STORED_PROCEDURE", "FN" => "SQL_SCALAR_FUNCTION", _ => "USER_TABLE" };
        switch (key)
        {
            case "sys.types":
                return all.Where(t => t.Kind == "TT").Select(t => new object[] { t.Name.Substring(5), (long)t.Id, 1L, 1L });
            case "sys.table_types":
                return all.Where(t => t.Kind == "TT").Select(t => new object[] { t.Name.Substring(5), (long)t.Id });
            case "information_schema.tables":
                return all.Where(t => t.Kind is null or "V").Select(t => new object[] { s.Db.Name, "dbo", t.Name, t.Kind == "V" ? "VIEW" : "BASE TABLE" });
            case "sys.views":
                return all.Where(t => t.Kind == "V").Select(t => new object[] { t.Name, (long)t.Id });
            case "sys.procedures":
                return all.Where(t => t.Kind == "P").Select(t => new object[] { t.Name, (long)t.Id });
            case "sys.triggers":
                return all.Where(t => t.Kind == "TR").Select(t => new object[] { t.Name, (long)t.Id, (long?)s.Db.Table(t.Parent)?.Id });
            case "sys.sql_modules":
                return all.Where(t => t.Definition != null).Select(t => new object[] { (long)t.Id, t.Definition });
            case "information_schema.columns":
                return tables.SelectMany(t => t.Columns.Select((c, i) => new object[]
                {
                    s.Db.Name, "dbo", t.Name, c.Name, (long)(i + 1), c.Default, c.NotNull ? "NO" : "YES", c.Type.ToString().Split('(')[0],
                    c.Type.IsString ? (long)c.Type.Len : null, c.Type.IsString ? (long)(c.Type.Len < 0 ? -1 : c.Type.Len * 2) : null,
                    c.Type.T switch { SqlType.Int => 10L, SqlType.SmallInt => 5L, SqlType.TinyInt => 3L, SqlType.BigInt => 19L, SqlType.Float => 53L, SqlType.Real => 24L, SqlType.Decimal => (long)c.Type.Prec, _ => null },
                    c.Type.T switch { SqlType.Int or SqlType.SmallInt or SqlType.TinyInt or SqlType.BigInt or SqlType.Decimal => 10L, SqlType.Float or SqlType.Real => 2L, _ => null },
                    c.Type.T switch { SqlType.Int or SqlType.SmallInt or SqlType.TinyInt or SqlType.BigInt => 0L, SqlType.Decimal => (long)c.Type.Scale, _ => null },
                    c.Type.T == SqlType.DateTime ? 3L : null,
                    null, null, c.Type.IsString ? "UNICODE" : null, null, null, c.Type.IsString ? TdsConst.CollationName : null, null, null, null,
                }));
            case "sys.databases":
                return s.Server.DatabaseNames().Select(n => new object[] { n, (long)s.Server.DatabaseId(n), 0L, 1L, 0L });
            case "sys.tables":
                return tables.Select(t => new object[] { t.Name, (long)t.Id, 1L, "U" });
            case "sys.objects":
                return objs.Select(t => new object[] { t.Name, (long)t.Id, 1L, Type(t), Desc(t), (long?)(t.Parent != null ? s.Db.Table(t.Parent)?.Id : 0) })
                    .Concat(tables.SelectMany(t => t.Columns.Where(c => c.DefaultName != null).Select(c => new object[] { c.DefaultName, (long)(t.Id * 100 + 50 + t.Columns.IndexOf(c)), 1L, "D", "DEFAULT_CONSTRAINT", (long)t.Id })))
                    .Concat(tables.SelectMany(t => t.Constraints.Where(k => !k.IsIndex).Select(k => new object[]
                        { k.Name, (long)ConstraintId(t, k), 1L, k.Primary ? "PK" : "UQ", k.Primary ? "PRIMARY_KEY_CONSTRAINT" : "UNIQUE_CONSTRAINT", (long)t.Id })));
            case "sys.key_constraints":
                return tables.SelectMany(t => t.Constraints.Where(k => !k.IsIndex).Select(k => new object[] { k.Name, (long)ConstraintId(t, k), (long)t.Id, k.Primary ? "PK" : "UQ" }));
            case "sys.columns":
                // Every non-string column reports a max_length of 8, unlike SQL Server, where for
                // example an int column reports 4.
                return tables.SelectMany(t => t.Columns.Select((c, i) => new object[]
                    { (long)t.Id, c.Name, (long)(i + 1), c.NotNull ? 0L : 1L, c.Identity ? 1L : 0L, (long)(c.Type.IsString ? (c.Type.Len < 0 ? -1 : c.Type.Len * 2) : 8) }));
            case "sys.indexes":
                return tables.SelectMany(t =>
                {
                    var rows = new List<object[]>();
                    if (t.Pk == null) rows.Add(new object[] { (long)t.Id, null, 0L, 0L, "HEAP", 0L, 0L, 0L });
                    int id = 2;
                    foreach (var k in t.Constraints)
                        rows.Add(new object[] { (long)t.Id, k.Name, k.Primary ? 1L : (long)id++, k.Primary ? 1L : 2L, k.Primary ? "CLUSTERED" : "NONCLUSTERED",
                            k.Primary || k.Unique ? 1L : 0L, k.Primary ? 1L : 0L, !k.Primary && !k.IsIndex ? 1L : 0L });
                    return rows;
                });
            case "sys.stats":
                return tables.SelectMany(t => t.Constraints.Select((k, i) => new object[] { (long)t.Id, k.Name, (long)(i + 1), 0L, 0L }));
            case "sys.schemas":
                // Only three fixed schemas are listed, unlike SQL Server, whose sys.schemas also
                // holds the fixed database role schemas and guest.
                return new[] { new object[] { "dbo", 1L }, new object[] { "sys", 4L }, new object[] { "INFORMATION_SCHEMA", 3L } };
            default:
                return Array.Empty<object[]>();
        }
    }

    static int ConstraintId(TableDef t, ConstraintDef k) => t.Id * 100 + t.Constraints.IndexOf(k) + 1;
}
