// Stand-in for SQL Server: listens on 127.0.0.1:1433 and serves each client with a Session that
// hands its login and statements on to MariaDB (MIRIDOR_MARIADB: its address, 127.0.0.1:3306 by default).
using System.Net;
using System.Net.Sockets;
using Miridor.Stubs.SqlServer;

string mariaDb = Environment.GetEnvironmentVariable("MIRIDOR_MARIADB") ?? "Server=127.0.0.1;Port=3306";
var listener = new TcpListener(IPAddress.Loopback, 1433);
listener.Start();
Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:1433");
while (true)
{
    var client = listener.AcceptTcpClient();
    _ = Task.Run(() =>
    {
        using (client)
        {
            try { new Session(client.GetStream(), mariaDb).Run(); }
            catch (Exception e) when (e is IOException or SocketException) { }
            catch (Exception e) { Console.Error.WriteLine(e); }
        }
    });
}
