// Stand-in for the wind-table program (WTP), the TCP peer of 010's frmTCPtoWTP (Options > Wind
// Corrections Setup). It is not the WTP: a plain peer on 127.0.0.1 only, for tries. It takes one
// command a line, "WINDSPEEDTABLE,<file>" or "WINDANGLETABLE,<file>", reads that table file (rows
// of numbers separated by tabs, commas, semicolons or spaces), keeps it as the table in use and
// answers "OK <rows>x<columns> table of <file name>"; a file it cannot read gets "ERROR <why>",
// any other command "ERROR unknown command".
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace WtpPeer
{
    public sealed class WtpPeer : IDisposable
    {
        private readonly TcpListener listener;
        private readonly Dictionary<string, double[][]> tables = new Dictionary<string, double[][]>();
        private volatile bool stopped;

        /// <summary>A peer listening on 127.0.0.1:port (0 picks a free port).</summary>
        public WtpPeer(int port)
        {
            listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Port = ((IPEndPoint)listener.LocalEndpoint).Port;
            new Thread(Accept) { IsBackground = true, Name = "WtpPeer" }.Start();
        }

        public int Port { get; private set; }

        /// <summary>Raised on the peer's threads with each command and its answer.</summary>
        public event Action<string, string> CommandAnswered;

        private void Accept()
        {
            while (!stopped)
            {
                TcpClient client;
                try { client = listener.AcceptTcpClient(); }
                catch (SocketException) { if (stopped) return; continue; }
                catch (ObjectDisposedException) { return; }
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        private void Serve(TcpClient client)
        {
            using (client)
            using (StreamReader reader = new StreamReader(client.GetStream()))
            using (StreamWriter writer = new StreamWriter(client.GetStream()) { AutoFlush = true, NewLine = "\n" })
            {
                try
                {
                    string line;
                    while ((line = reader.ReadLine()) != null)
                    {
                        string answer = Answer(line.Trim());
                        writer.WriteLine(answer);
                        Action<string, string> handler = CommandAnswered;
                        if (handler != null) handler(line, answer);
                    }
                }
                catch (IOException) { }
            }
        }

        private string Answer(string command)
        {
            int comma = command.IndexOf(',');
            string kind = comma < 0 ? command : command.Substring(0, comma);
            if (kind != "WINDSPEEDTABLE" && kind != "WINDANGLETABLE") return "ERROR unknown command";
            string file = command.Substring(comma + 1).Trim();
            try
            {
                double[][] rows = File.ReadAllLines(file)
                    .Where(l => l.Trim() != "")
                    .Select(l => l.Split(new[] { '\t', ',', ';', ' ' }, StringSplitOptions.RemoveEmptyEntries)
                                  .Select(c => double.Parse(c, CultureInfo.InvariantCulture)).ToArray())
                    .ToArray();
                if (rows.Length == 0) return "ERROR the table is empty";
                lock (tables) tables[kind] = rows;
                return "OK " + rows.Length + "x" + rows.Max(r => r.Length) + " table of " + Path.GetFileName(file);
            }
            catch (Exception ex)
            {
                return "ERROR " + ex.Message;
            }
        }

        public void Dispose()
        {
            stopped = true;
            listener.Stop();
        }
    }
}
