// Stand-in for SQL Server (see README): one client connection — login, requests, statement execution and replies.
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using Microsoft.SqlServer.TransactSql.ScriptDom;
using SQLitePCL;

namespace SqlServerStandIn;

public sealed class Param
{
    public object Value;
    public ColType Type;
}

public sealed partial class Session
{
    public readonly Server Server;
    readonly TcpClient client;
    TdsStream ts;
    public readonly int Spid;
    public Database Db;
    SqliteConnection conn;
    string loginDb;
    public int TranCount;
    long tranDesc, tranSeq;
    public long LastRowCount;
    public object LastIdentity;
    bool fmtOnly, browse, noCount;
    Dictionary<string, Param> prms = new(StringComparer.OrdinalIgnoreCase);
    (string table, List<string> cols)? pendingBulk;
    readonly TSql160Parser parser = new(true);
    const string ServerName = "STANDIN";

    public Session(Server server, TcpClient client)
    {
        Server = server; this.client = client; Spid = server.NewSpid();
    }

    static readonly bool Trace = Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") == "1";
    void Log(string s) { if (Trace) Console.Error.WriteLine($"[{Spid}] {s}"); }

    public void Run()
    {
        try
        {
            ts = new TdsStream(client.GetStream());
            while (true)
            {
                var (type, status, data) = ts.ReadMessage();
                if (data == null) break;
                if ((status & 0x18) != 0) Reset();
                var w = new TdsWriter();
                switch (type)
                {
                    case 0x12: PreLogin(w); break;
                    case 0x10: Login(data, w); break;
                    case 0x01: SqlBatch(data, w); break;
                    case 0x03: Rpc(data, w); break;
                    case 0x0E: TransMgr(data, w); break;
                    case 0x07: BulkLoad(data, w); break;
                    case 0x06: w.Done(0xFD, TdsConst.DoneAttn, 0, 0); break;
                    default: Error(w, 50000, $"TDS message type 0x{type:X2} is not supported by the stand-in."); w.Done(0xFD, TdsConst.DoneError, 0, 0); break;
                }
                fmtOnly = browse = false;
                ts.Send(0x04, w.ToArray());
            }
        }
        catch (IOException) { }
        catch (Exception ex) { Console.Error.WriteLine($"[{Spid}] session ended: {ex}"); }
        finally
        {
            try { if (TranCount > 0) Database.Exec(conn, "ROLLBACK"); } catch { }
            conn?.Dispose();
            client.Dispose();
        }
    }

    string lastRequest;

    void Error(TdsWriter w, int number, string msg, byte cls = 16)
    {
        Console.Error.WriteLine($"{DateTime.Now:HH:mm:ss} [{Spid}] ERROR {number}: {msg}" + (Trace || lastRequest == null ? "" : "\n    in: " + (lastRequest.Length > 600 ? lastRequest.Substring(0, 600) + "..." : lastRequest)));
        w.Error(number, cls, msg, ServerName);
    }

    // ---- login ----

    void PreLogin(TdsWriter w)
    {
        // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS (off)
        var opts = new (byte tok, byte[] data)[]
        {
            (0, new byte[] { 11, 0, 0x0B, 0xB8, 0, 0 }), (1, new byte[] { 2 }), (2, new byte[] { 0 }), (3, new byte[4]), (4, new byte[] { 0 }),
        };
        int off = opts.Length * 5 + 1;
        foreach (var (tok, d) in opts) { w.B(tok); w.B((byte)(off >> 8)); w.B((byte)off); w.B((byte)(d.Length >> 8)); w.B((byte)d.Length); off += d.Length; }
        w.B(0xFF);
        foreach (var (_, d) in opts) w.Bytes(d);
    }

    void Login(byte[] data, TdsWriter w)
    {
        int packetSize = BitConverter.ToInt32(data, 8);
        string Field(int at) { int o = BitConverter.ToUInt16(data, at), n = BitConverter.ToUInt16(data, at + 2); return Encoding.Unicode.GetString(data, o, n * 2); }
        var app = Field(48);
        var dbName = Field(68);
        if (string.IsNullOrWhiteSpace(dbName)) dbName = "master";
        Log($"LOGIN user={Field(40)} app={app} db={dbName}");
        try { OpenDb(dbName); }
        catch (Exception ex)
        {
            Error(w, 4060, $"Cannot open database \"{dbName}\" requested by the login. {ex.Message}", 11);
            w.Done(0xFD, TdsConst.DoneError, 0, 0);
            return;
        }
        loginDb = Db.Name;
        if (packetSize >= 512 && packetSize <= 32767) ts.PacketSize = packetSize; else packetSize = ts.PacketSize;
        w.EnvChange(1, Db.Name, "master");
        w.EnvChangeBin(7, TdsConst.Collation, Array.Empty<byte>());
        w.Error(5701, 0, $"Changed database context to '{Db.Name}'.", ServerName, 1, info: true);
        w.EnvChange(2, "us_english", "");
        w.EnvChange(4, packetSize.ToString(), "4096");
        // LOGINACK: interface, TDS 7.4, program name, version 11.0.3000
        var prog = "Microsoft SQL Server";
        w.B(0xAD); w.U16(1 + 4 + 1 + prog.Length * 2 + 4); w.B(1);
        w.B(0x74); w.B(0x00); w.B(0x00); w.B(0x04);
        w.BVarChar(prog); w.B(11); w.B(0); w.B(0x0B); w.B(0xB8);
        w.Done(0xFD, 0, 0, 0);
    }

    void OpenDb(string name)
    {
        var db = Server.Open(name);
        var c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = db.Path, Pooling = false }.ToString());
        c.Open();
        Database.Exec(c, "PRAGMA journal_mode=WAL");
        Database.Exec(c, "PRAGMA busy_timeout=20000");
        SqliteSetup.Register(c, this);
        db.EnsureLoaded(c);
        if (TranCount > 0) { try { Database.Exec(conn, "ROLLBACK"); } catch { } TranCount = 0; }
        conn?.Dispose();
        conn = c; Db = db;
    }

    void Reset()
    {
        Log("RESETCONNECTION");
        if (TranCount > 0) { try { Database.Exec(conn, "ROLLBACK"); } catch { } TranCount = 0; }
        fmtOnly = browse = noCount = false;
        pendingBulk = null;
        if (loginDb != null && !loginDb.Equals(Db?.Name, StringComparison.OrdinalIgnoreCase)) OpenDb(loginDb);
    }

    // ---- requests ----

    void SqlBatch(byte[] data, TdsWriter w)
    {
        var r = new TdsReader(data);
        r.AllHeaders();
        var sql = Encoding.Unicode.GetString(data, r.Pos, data.Length - r.Pos);
        prms = new Dictionary<string, Param>(StringComparer.OrdinalIgnoreCase);
        Log("BATCH " + sql);
        lastRequest = sql;
        try
        {
            Batch(sql, w, 0xFD);
            if (w.EndsWithDone) w.FinishLastDone();
            else w.Done(0xFD, 0, 0, 0);
        }
        catch (Exception ex)
        {
            ReportError(w, ex);
            w.Done(0xFD, TdsConst.DoneError, 0, 0);
        }
    }

    void ReportError(TdsWriter w, Exception ex)
    {
        var e = MapError(ex);
        Error(w, e.Number, e.Message, e.Class);
        if (e.Number == 5074) Error(w, 4922, "ALTER TABLE ALTER COLUMN failed because one or more objects access this column.");
        if (!(ex is SqlError) && Trace) Console.Error.WriteLine(ex);
    }

    SqlError MapError(Exception ex)
    {
        if (ex is SqlError se) return se;
        var m = ex.Message.Replace("__standin_rebuild", "table");
        var sm = Regex.Match(m, @"no such table: (?:\w+\.)?(\S+)");
        if (sm.Success) return new SqlError(208, $"Invalid object name '{sm.Groups[1].Value}'.");
        sm = Regex.Match(m, @"no such column: (\S+)");
        if (sm.Success) return new SqlError(207, $"Invalid column name '{sm.Groups[1].Value.Split('.').Last()}'.");
        sm = Regex.Match(m, @"UNIQUE constraint failed: (\w+)\.(\w+)");
        if (sm.Success && Db.Table(sm.Groups[1].Value) is TableDef ut)
        {
            var cols = Regex.Matches(m, @"\w+\.(\w+)").Select(x => x.Groups[1].Value).ToList();
            var k = ut.Constraints.FirstOrDefault(k => k.Columns.Count == cols.Count && k.Columns.All(c => cols.Contains(c, StringComparer.OrdinalIgnoreCase)));
            if (k != null && k.IsIndex)
                return new SqlError(2601, $"Cannot insert duplicate key row in object 'dbo.{ut.Name}' with unique index '{k.Name}'.", 14);
            if (k != null && !k.Primary)
                return new SqlError(2627, $"Violation of UNIQUE KEY constraint '{k.Name}'. Cannot insert duplicate key in object 'dbo.{ut.Name}'.", 14);
        }
        sm = Regex.Match(m, @"UNIQUE constraint failed: (\w+)\.");
        if (sm.Success)
        {
            var t = Db.Table(sm.Groups[1].Value);
            var pk = t?.Pk?.Name ?? "PK";
            return new SqlError(2627, $"Violation of PRIMARY KEY constraint '{pk}'. Cannot insert duplicate key in object 'dbo.{t?.Name ?? sm.Groups[1].Value}'.", 14);
        }
        sm = Regex.Match(m, @"NOT NULL constraint failed: (\w+)\.(\w+)");
        if (sm.Success) return new SqlError(515, $"Cannot insert the value NULL into column '{sm.Groups[2].Value}', table '{Db.Name}.dbo.{sm.Groups[1].Value}'; column does not allow nulls. INSERT fails.");
        if (m.Contains("database is locked")) return new SqlError(1222, "Lock request time out period exceeded.");
        if (m.Contains("syntax error")) return new SqlError(102, "Incorrect syntax: " + m);
        return new SqlError(50000, m);
    }

    static readonly Regex Directive = new(
        @"\bSET\s+(?<opt>FMTONLY|NO_BROWSETABLE)\s+(?<on>ON|OFF)\b\s*;?|\bexec(?:ute)?\s+(?:\w*\.)?\.sp_tablecollations_100\s+N?'(?<tc>[^']*)'\s*;?|^\s*insert\s+bulk\s+(?<bulk>.*)$",
        RegexOptions.IgnoreCase | RegexOptions.Singleline);

    /// <summary>Runs a batch: SqlClient's SET directives and bulk-copy statements by hand, the rest through the parser.</summary>
    void Batch(string sql, TdsWriter w, byte doneToken)
    {
        int pos = 0;
        foreach (Match m in Directive.Matches(sql))
        {
            Segment(sql.Substring(pos, m.Index - pos), w, doneToken);
            pos = m.Index + m.Length;
            if (m.Groups["opt"].Success)
            {
                bool on = m.Groups["on"].Value.Equals("ON", StringComparison.OrdinalIgnoreCase);
                switch (m.Groups["opt"].Value.ToUpperInvariant())
                {
                    case "FMTONLY": fmtOnly = on; break;
                    case "NO_BROWSETABLE": browse = on; break;
                    case "NOCOUNT": noCount = on; break;
                }
            }
            else if (m.Groups["tc"].Success) TableCollations(m.Groups["tc"].Value, w);
            else InsertBulk(m.Groups["bulk"].Value, w, doneToken);
        }
        Segment(sql.Substring(pos), w, doneToken);
    }

    static readonly System.Collections.Concurrent.ConcurrentDictionary<string, TSqlScript> parseCache = new();

    void Segment(string sql, TdsWriter w, byte doneToken)
    {
        if (string.IsNullOrWhiteSpace(sql) || sql.Trim().Trim(';').Trim().Length == 0) return;
        if (!parseCache.TryGetValue(sql, out var script))
        {
            script = parser.Parse(new StringReader(sql), out var errors) as TSqlScript;
            if (errors.Count > 0)
            {
                var e = errors[0];
                throw new SqlError(102, $"Incorrect syntax near line {e.Line}, column {e.Column}: {e.Message}");
            }
            if (parseCache.Count > 5000) parseCache.Clear();
            parseCache[sql] = script;
        }
        foreach (var b in script.Batches)
            foreach (var st in b.Statements)
            {
                try { Statement(st, script.ScriptTokenStream, w, doneToken); }
                catch (Exception ex) when (MapError(ex).Number is 2627 or 2601 or 515 or 547)
                {
                    // constraint violations end the statement, not the batch
                    ReportError(w, ex);
                    w.Done(doneToken, (ushort)(TdsConst.DoneError | TdsConst.DoneMore), 0, 0);
                }
            }
    }

    // ---- RPC ----

    void Rpc(byte[] data, TdsWriter w)
    {
        var r = new TdsReader(data);
        r.AllHeaders();
        while (!r.Eof)
        {
            int nameLen = r.U16();
            string proc;
            if (nameLen == 0xFFFF)
            {
                int id = r.U16();
                proc = id switch { 10 => "sp_executesql", 11 => "sp_prepare", 12 => "sp_execute", 13 => "sp_prepexec", 15 => "sp_unprepare", _ => "proc#" + id };
            }
            else proc = r.Ucs2(nameLen);
            r.U16();
            var list = new List<(string name, Param p)>();
            while (!r.Eof && r.Buf[r.Pos] != 0xFF && r.Buf[r.Pos] != 0x80)
            {
                var name = r.BVarChar();
                r.B();
                var ti = r.TypeInfo();
                var v = r.Value(ti);
                list.Add((name, new Param { Value = v, Type = ParamColType(ti) }));
            }
            bool more = !r.Eof;
            if (more) r.B();
            RunProc(proc, list, w, more);
        }
    }

    static ColType ParamColType(ClientType t) => t.Tds switch
    {
        0x26 => t.MaxLen switch { 1 => ColType.TinyInt, 2 => ColType.SmallInt, 8 => ColType.BigInt, _ => ColType.Int },
        0x30 => ColType.TinyInt, 0x34 => ColType.SmallInt, 0x38 => ColType.Int, 0x7F => ColType.BigInt,
        0x32 or 0x68 => ColType.Bit,
        0x3B or 0x3E or 0x6D => ColType.Float,
        0x3D or 0x3A or 0x6F or 0x28 or 0x2A or 0x2B or 0x29 => ColType.DateTime,
        0x6A or 0x6C or 0x6E or 0x3C or 0x7A => ColType.Dec(t.Prec == 0 ? (byte)19 : t.Prec, t.Scale),
        0xE7 or 0xEF or 0xA7 or 0xAF => ColType.NVar(t.Plp ? -1 : Math.Max(1, t.Tds is 0xE7 or 0xEF ? t.MaxLen / 2 : t.MaxLen)),
        0x63 or 0x23 or 0xF1 => ColType.NVar(-1),
        0x24 => ColType.NVar(36),
        _ => new ColType(SqlType.VarBinary, -1),
    };

    public ColType ParamType(string name) => prms.TryGetValue(name, out var p) ? p.Type : null;

    void RunProc(string proc, List<(string name, Param p)> list, TdsWriter w, bool more)
    {
        Log($"RPC {proc} " + string.Join(", ", list.Select(x => $"{x.name}={x.p.Value}")));
        ushort final = more ? TdsConst.DoneMore : (ushort)0;
        try
        {
            switch (proc.ToLowerInvariant().Split('.').Last())
            {
                case "sp_executesql":
                {
                    var sql = list.Count > 0 ? Conv.ToStr(list[0].p.Value) : "";
                    lastRequest = sql;
                    prms = new Dictionary<string, Param>(StringComparer.OrdinalIgnoreCase);
                    foreach (var (n, p) in list.Skip(2)) prms[n.StartsWith('@') ? n : "@" + n] = p;
                    Batch(sql, w, 0xFF);
                    break;
                }
                case "sp_databases":
                {
                    var cols = new List<ResultColumn>
                    {
                        new() { Name = "DATABASE_NAME", Type = ColType.NVar(128), Nullable = false },
                        new() { Name = "DATABASE_SIZE", Type = ColType.Int },
                        new() { Name = "REMARKS", Type = ColType.NVar(254) },
                    };
                    var rows = Server.DatabaseNames().Select(n => new object[] { n, 8192L, null }).ToList();
                    WriteResult(w, cols, rows, 0xFF);
                    break;
                }
                case "sp_reset_connection":
                    Reset();
                    break;
                default:
                    if (!RunStoredProcedure(proc.Split('.').Last().Trim('[', ']'), list, w))
                        throw new SqlError(2812, $"Could not find stored procedure '{proc}'.");
                    break;
            }
            w.B(0x79); w.I32(0);
            w.Done(0xFE, final, TdsConst.CmdExec, 0);
        }
        catch (Exception ex)
        {
            ReportError(w, ex);
            w.Done(0xFE, (ushort)(final | TdsConst.DoneError), TdsConst.CmdExec, 0);
        }
    }

    // ---- transactions ----

    byte[] Desc() => BitConverter.GetBytes(tranDesc);

    void BeginTran(TdsWriter w)
    {
        if (TranCount++ > 0) return;
        Database.Exec(conn, "BEGIN IMMEDIATE");
        tranDesc = ((long)Spid << 32) | (uint)++tranSeq;
        w.EnvChangeBin(8, Desc(), Array.Empty<byte>());
    }

    void EndTran(TdsWriter w, bool commit)
    {
        if (TranCount == 0) throw new SqlError(commit ? 3902 : 3903, commit
            ? "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION."
            : "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
        if (commit && TranCount > 1) { TranCount--; return; }
        TranCount = 0;
        Database.Exec(conn, commit ? "COMMIT" : "ROLLBACK");
        w.EnvChangeBin(commit ? (byte)9 : (byte)10, Array.Empty<byte>(), Desc());
        tranDesc = 0;
    }

    void TransMgr(byte[] data, TdsWriter w)
    {
        var r = new TdsReader(data);
        r.AllHeaders();
        int req = r.U16();
        Log("TRANSMGR " + req);
        try
        {
            switch (req)
            {
                case 5: BeginTran(w); break;
                case 7: case 8:
                {
                    if (!r.Eof) r.BVarChar();
                    bool beginNew = !r.Eof && (r.B() & 1) != 0;
                    EndTran(w, req == 7);
                    if (beginNew) BeginTran(w);
                    break;
                }
                case 9: break; // save point: not kept
                default: throw new SqlError(50000, $"Transaction manager request {req} is not supported by the stand-in.");
            }
            w.Done(0xFD, 0, 0, 0);
        }
        catch (Exception ex)
        {
            ReportError(w, ex);
            w.Done(0xFD, TdsConst.DoneError, 0, 0);
        }
    }

    // ---- bulk copy ----

    void TableCollations(string name, TdsWriter w)
    {
        var t = Db.Table(TableNameFromText(name)) ?? throw new SqlError(208, $"Invalid object name '{name}'.");
        var cols = new List<ResultColumn>
        {
            new() { Name = "colid", Type = ColType.Int, Nullable = false },
            new() { Name = "name", Type = ColType.NVar(128), Nullable = false },
            new() { Name = "tds_collation_100", Type = new ColType(SqlType.VarBinary, 5) },
            new() { Name = "collation_100", Type = ColType.NVar(128) },
        };
        var rows = t.Columns.Select((c, i) => new object[]
            { (long)(i + 1), c.Name, c.Type.IsString ? TdsConst.Collation : null, c.Type.IsString ? TdsConst.CollationName : null }).ToList();
        WriteResult(w, cols, rows, 0xFF);
        w.B(0x79); w.I32(0);
        w.Done(0xFE, TdsConst.DoneMore, TdsConst.CmdExec, 0);
    }

    static string TableNameFromText(string s)
    {
        var parts = s.Split('.');
        return parts.Last().Trim().Trim('[', ']', '"');
    }

    void InsertBulk(string rest, TdsWriter w, byte doneToken)
    {
        var m = Regex.Match(rest, @"^\s*(?<t>(\[[^\]]+\]|[^\s(.]+)(\.(\[[^\]]+\]|[^\s(.]+))*)\s*(\((?<cols>.*)\))?", RegexOptions.Singleline);
        var table = TableNameFromText(m.Groups["t"].Value);
        if (Db.Table(table) == null) throw new SqlError(208, $"Invalid object name '{table}'.");
        var cols = Regex.Matches(m.Groups["cols"].Value, @"\[(?<n>[^\]]+)\]").Select(x => x.Groups["n"].Value).ToList();
        pendingBulk = (table, cols);
        Log("INSERT BULK " + table);
        w.Done(doneToken, TdsConst.DoneMore, 0, 0);
    }

    void BulkLoad(byte[] data, TdsWriter w)
    {
        try
        {
            if (pendingBulk == null) throw new SqlError(4804, "The bulk load was not preceded by INSERT BULK.");
            var (table, _) = pendingBulk.Value;
            pendingBulk = null;
            var r = new TdsReader(data);
            var names = new List<string>(); var types = new List<ClientType>();
            long count = 0;
            sqlite3_stmt stmt = null;
            bool ownTran = TranCount == 0;
            if (ownTran) Database.Exec(conn, "BEGIN");
            try
            {
                while (!r.Eof)
                {
                    byte tok = r.B();
                    if (tok == 0x81)
                    {
                        int n = r.U16();
                        for (int i = 0; i < n && n != 0xFFFF; i++)
                        {
                            r.U32(); r.U16();
                            var ti = r.TypeInfo();
                            if (ti.Tds is 0x22 or 0x23 or 0x63) { int parts = r.B(); for (int k = 0; k < parts; k++) r.UsVarChar(); }
                            types.Add(ti); names.Add(r.BVarChar());
                        }
                        var def = Db.Table(table);
                        var sql = $"INSERT INTO {TableDef.Q(def.Name)} ({string.Join(", ", names.Select(TableDef.Q))}) VALUES ({string.Join(", ", names.Select(_ => "?"))})";
                        stmt = Prepare(sql);
                    }
                    else if (tok == 0xD1)
                    {
                        var def = Db.Table(table);
                        raw.sqlite3_reset(stmt);
                        for (int i = 0; i < types.Count; i++)
                        {
                            var v = r.Value(types[i], inRow: true);
                            var col = def.Col(names[i]);
                            if (v is string s && col?.Type.T == SqlType.DateTime && Conv.TryDate(s, out var d)) v = Conv.DateText(d);
                            BindValue(stmt, i + 1, v);
                        }
                        Step(stmt);
                        count++;
                    }
                    else if (tok == 0xFD) { r.Pos += 12; }
                    else throw new SqlError(4804, $"Unexpected token 0x{tok:X2} in the bulk load.");
                }
                if (ownTran) Database.Exec(conn, "COMMIT");
            }
            catch
            {
                if (ownTran) try { Database.Exec(conn, "ROLLBACK"); } catch { }
                throw;
            }
            finally { stmt?.Dispose(); }
            Log($"BULKLOAD {table}: {count} rows");
            w.Done(0xFD, TdsConst.DoneCount, 0, count);
        }
        catch (Exception ex)
        {
            ReportError(w, ex);
            w.Done(0xFD, TdsConst.DoneError, 0, 0);
        }
    }
}
