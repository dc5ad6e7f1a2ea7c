// Stand-in for the map, route, area price, tax, news, operator and mail gateway servers: a small HTTP server on 127.0.0.1.
using System;
using System.Globalization;
using System.IO;
using System.Threading;

namespace Belmeren.MapServer
{
    /// <summary>
    /// Usage: MapServer.exe [port] [places file]. The port defaults to 18089, the places file to
    /// places.txt beside the program. The mail gateway delivers to the folder belmeren-mailbox-&lt;port&gt; in
    /// the temp folder. Runs until the process is stopped.
    /// </summary>
    internal static class Program
    {
        private static int Main(string[] args)
        {
            var port = args.Length > 0 ? int.Parse(args[0], CultureInfo.InvariantCulture) : 18089;
            var places = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "places.txt");
            using (new Server(port, places, Path.Combine(Path.GetTempPath(), "belmeren-mailbox-" + port.ToString(CultureInfo.InvariantCulture))))
            {
                Console.WriteLine("Map server listening on http://127.0.0.1:{0}/ (map: /map/, area price: /area/)", port);
                Thread.Sleep(Timeout.Infinite);
            }
            return 0;
        }
    }
}
