// Stand-in for Microsoft SQL Server on 127.0.0.1 (TDS 7.4, T-SQL translated to SQLite).
// Usage: SqlServer PORT[,PORT...] DATADIR [script.sql ...]   (the scripts are loaded first, batch by batch, before listening)
using System.Net;
using System.Net.Sockets;
using SqlServerStandIn;

if (args.Length < 2) { Console.Error.WriteLine("usage: SqlServer PORT DATADIR [script.sql ...]"); return 2; }
var ports = args[0].Split(',').Select(int.Parse).ToList();   // several ports (e.g. main, admin, tickets) share one store
Directory.CreateDirectory(args[1]);
var engine = new Engine(args[1]);
foreach (var file in args.Skip(2)) ScriptLoader.Load(engine, file);
var listeners = ports.Select(p => new TcpListener(IPAddress.Loopback, p)).ToList();
foreach (var l in listeners) l.Start();
Console.WriteLine($"SQL Server stand-in listening on 127.0.0.1:{args[0]}, data in {args[1]}");
foreach (var l in listeners.Skip(1)) new Thread(() => Accept(l, engine)) { IsBackground = true }.Start();
Accept(listeners[0], engine);
return 0;

static void Accept(TcpListener listener, Engine engine)
{
    while (true)
    {
        var sock = listener.AcceptSocket();
        sock.NoDelay = true;
        new Thread(() => new TdsConnection(sock, engine).Run()) { IsBackground = true }.Start();
    }
}

static class ScriptLoader
{
    sealed class ConsoleSink : ISink
    {
        public void Result(List<Col> cols, List<object[]> rows) { }
        public void Done(ushort cmd, long count, bool inProc) { }
        public void ProcDone(int status, bool final) { }
        public void Info(string msg) => Console.WriteLine(msg);
        public void Database(string db, string old) { }
    }

    /// <summary>Runs a .sql file batch by batch (GO separates batches, as in sqlcmd); errors are printed and loading goes on.</summary>
    public static void Load(Engine en, string file)
    {
        var session = new Session { Spid = 1, App = "loader" };
        var text = File.ReadAllText(file);
        var batches = System.Text.RegularExpressions.Regex.Split(text, @"^\s*GO\s*(?:--.*)?$",
            System.Text.RegularExpressions.RegexOptions.Multiline | System.Text.RegularExpressions.RegexOptions.IgnoreCase);
        int n = 0;
        foreach (var b in batches)
        {
            n++;
            if (b.Trim() == "") continue;
            lock (en.Lock)
            {
                try { en.ExecuteBatch(session, b, new ConsoleSink()); }
                catch (TsqlError e) { Console.WriteLine($"ERROR {Path.GetFileName(file)} batch {n} line {e.Line}: {e.Number} {e.Message}"); }
                catch (Exception e) when (e is ReturnSignal) { }
                catch (Exception e) { Console.WriteLine($"ERROR {Path.GetFileName(file)} batch {n}: {e.Message}"); }
            }
        }
    }
}
