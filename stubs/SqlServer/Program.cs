// Stand-in for Microsoft SQL Server (SQL Server の代わり).
// 006 のプログラムは System.Data.SqlClient (Mono 6.8 のマネージド クライアント) で SQL Server に話しかける。
// ここではその TDS 7.4 を 127.0.0.1:<port> で受け、各文を SQLite (Microsoft.Data.Sqlite) で実行して返す。
// カタログ 1 つにつき SQLite ファイル 1 つ (<datadir>/<catalog>.db)。初めて使うカタログは
// <schema>/<catalog>.sql (006_main/src/Database) から作り、--sample <dir> があれば <dir>/<catalog>.sql の見本データを入れる。
//
//   SqlServer <port|0> <datadir> [--schema DIR] [--sample DIR]
//
// port 0 なら空いている番号を使う。実際の番号は <datadir>/port に書く。
using System.Net;
using System.Net.Sockets;

namespace SqlServerStandIn;

static class Program
{
    static int Main(string[] args)
    {
        if (args.Length < 2)
        {
            Console.Error.WriteLine("usage: SqlServer <port|0> <datadir> [--schema DIR] [--sample DIR]");
            return 2;
        }
        int port = int.Parse(args[0]);
        Catalog.DataDir = Path.GetFullPath(args[1]);
        for (int i = 2; i + 1 < args.Length; i += 2)
        {
            if (args[i] == "--schema") Catalog.SchemaDir = Path.GetFullPath(args[i + 1]);
            else if (args[i] == "--sample") Catalog.SampleDir = Path.GetFullPath(args[i + 1]);
        }
        Catalog.SchemaDir ??= FindSchemaDir();
        Directory.CreateDirectory(Catalog.DataDir);

        var listener = new TcpListener(IPAddress.Loopback, port);
        listener.Start();
        int actual = ((IPEndPoint)listener.LocalEndpoint).Port;
        File.WriteAllText(Path.Combine(Catalog.DataDir, "port"), actual + "\n");
        Console.WriteLine("SqlServer stand-in listening on 127.0.0.1," + actual + " data " + Catalog.DataDir);

        int spid = 51;
        while (true)
        {
            var client = listener.AcceptTcpClient();
            client.NoDelay = true;
            var session = new Session(client, spid++);
            new Thread(session.Run) { IsBackground = true }.Start();
        }
    }

    // 指定が無ければ、実行ファイルの位置から上へたどって 006_main/src/Database を探す
    static string FindSchemaDir()
    {
        for (var d = new DirectoryInfo(AppContext.BaseDirectory); d != null; d = d.Parent)
        {
            var p = Path.Combine(d.FullName, "006_main", "src", "Database");
            if (Directory.Exists(p)) return p;
        }
        return Path.Combine(AppContext.BaseDirectory, "Database");
    }
}
