// Stand-in for SQL Server (see README): a TDS 7.4 server on 127.0.0.1 that runs the program's T-SQL on SQLite.
// Usage: SqlServer [port (default 14330)] [data folder (default ./data)]; one SQLite file per database name.
using System.Collections.Concurrent;
using System.Net;
using System.Net.Sockets;

namespace SqlServerStandIn;

public sealed class Server
{
    public readonly string Folder;
    readonly ConcurrentDictionary<string, Database> dbs = new(StringComparer.OrdinalIgnoreCase);
    int nextSpid = 51;
    static readonly string[] SystemDbs = { "master", "tempdb", "model", "msdb" };

    public Server(string folder) { Folder = folder; Directory.CreateDirectory(folder); }

    public int NewSpid() => Interlocked.Increment(ref nextSpid);

    static string FileName(string name) => string.Concat(name.Select(c => char.IsLetterOrDigit(c) || c is '_' or '-' or '.' ? c : '_'));

    string ExistingFile(string name)
    {
        var want = FileName(name) + ".db";
        return Directory.EnumerateFiles(Folder, "*.db").FirstOrDefault(f => Path.GetFileName(f).Equals(want, StringComparison.OrdinalIgnoreCase));
    }

    public bool Exists(string name) => SystemDbs.Contains(name, StringComparer.OrdinalIgnoreCase) || ExistingFile(name) != null;

    /// <summary>The database of that name; created empty if it does not exist.</summary>
    public Database Open(string name) => dbs.GetOrAdd(name, n =>
    {
        // A name with no file gets a new empty SQLite file, whereas SQL Server refuses to open a
        // database that was never created.
        var path = ExistingFile(n) ?? Path.Combine(Folder, FileName(n) + ".db");
        var shown = Path.GetFileNameWithoutExtension(path);
        if (SystemDbs.Contains(shown, StringComparer.OrdinalIgnoreCase)) shown = shown.ToLowerInvariant();
        return new Database { Name = shown, Path = path };
    });

    public bool Drop(string name)
    {
        var f = ExistingFile(name);
        if (f == null) return false;
        dbs.TryRemove(name, out _);
        Microsoft.Data.Sqlite.SqliteConnection.ClearAllPools();
        foreach (var x in new[] { f, f + "-wal", f + "-shm" }) if (File.Exists(x)) File.Delete(x);
        return true;
    }

    public List<string> DatabaseNames()
    {
        var files = Directory.EnumerateFiles(Folder, "*.db").Select(Path.GetFileNameWithoutExtension)
            .Where(n => !SystemDbs.Contains(n, StringComparer.OrdinalIgnoreCase));
        return SystemDbs.Concat(files.OrderBy(n => n, StringComparer.OrdinalIgnoreCase)).ToList();
    }

    public long? DatabaseId(string name)
    {
        int i = Array.FindIndex(SystemDbs, s => s.Equals(name, StringComparison.OrdinalIgnoreCase));
        if (i >= 0) return i + 1;
        if (ExistingFile(name) == null) return null;
        // SQL Server stores each database_id; here a user database's id comes from its name's
        // hash, which .NET randomizes per process, so it can change between runs.
        return 5 + (long)(uint)StringComparer.OrdinalIgnoreCase.GetHashCode(name) % 30000;
    }

    public static int Main(string[] args)
    {
        int port = args.Length > 0 ? int.Parse(args[0]) : 14330;
        var folder = args.Length > 1 ? args[1] : Path.Combine(AppContext.BaseDirectory, "data");
        var server = new Server(Path.GetFullPath(folder));
        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        Console.WriteLine($"{DateTime.Now:yyyy-MM-dd HH:mm:ss} SQL Server stand-in listening on 127.0.0.1:{port}, data in {server.Folder}");
        while (true)
        {
            var client = listener.AcceptTcpClient();
            client.NoDelay = true;
            var s = new Session(server, client);
            new Thread(s.Run) { IsBackground = true, Name = "session" }.Start();
        }
    }
}
