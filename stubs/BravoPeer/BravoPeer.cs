// Stand-in for the Bravo instrument server, a device that the RBSP client (007_RBSP) talks to.
// It is not the device's software: a plain peer on 127.0.0.1 only, for tests and tries. It answers
// the requests of the line protocol ("#CMD,p1,...,XX", XX the XOR of the bytes from '#' through the
// last comma) with their paired replies, rejects what it cannot do with "#NEGATIVE,reason,XX", and
// while refreshed variables are enabled pushes "#SV,channel,value,...,XX" frames with the values
// of its variable table.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace BravoPeer
{
    public sealed class BravoPeer : IDisposable
    {
        private class RefreshedVar
        {
            public string Name;
            public int Decimals;
        }

        private readonly object sync = new object();
        private readonly Dictionary<string, double> variables =
            new Dictionary<string, double>(StringComparer.OrdinalIgnoreCase);
        private readonly SortedDictionary<byte, RefreshedVar> refreshed = new SortedDictionary<byte, RefreshedVar>();
        private readonly bool useTcp;
        private Socket udp;
        private EndPoint udpClient;
        private TcpListener tcp;
        private Stream tcpClient;
        private Timer pushTimer;
        private bool stopped;

        /// <summary>
        /// A peer on 127.0.0.1:port (0 picks a free port), over TCP or UDP, serving the given
        /// monitoring variables by name.
        /// </summary>
        public BravoPeer(bool useTcp, int port, IDictionary<string, double> vars)
        {
            this.useTcp = useTcp;
            foreach (KeyValuePair<string, double> v in vars)
                variables[v.Key] = v.Value;
            if (useTcp)
            {
                tcp = new TcpListener(IPAddress.Loopback, port);
                tcp.Start();
                Port = ((IPEndPoint)tcp.LocalEndpoint).Port;
                new Thread(AcceptLoop) { IsBackground = true, Name = "BravoPeer TCP" }.Start();
            }
            else
            {
                udp = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
                udp.Bind(new IPEndPoint(IPAddress.Loopback, port));
                Port = ((IPEndPoint)udp.LocalEndPoint).Port;
                new Thread(UdpLoop) { IsBackground = true, Name = "BravoPeer UDP" }.Start();
            }
        }

        public int Port { get; private set; }

        public void Dispose()
        {
            lock (sync)
            {
                stopped = true;
                if (pushTimer != null)
                    pushTimer.Dispose();
            }
            if (udp != null)
                udp.Close();
            if (tcp != null)
                tcp.Stop();
            if (tcpClient != null)
                tcpClient.Close();
        }

        private void UdpLoop()
        {
            byte[] buffer = new byte[6000];
            try
            {
                while (true)
                {
                    EndPoint from = new IPEndPoint(IPAddress.Any, 0);
                    int count = udp.ReceiveFrom(buffer, ref from);
                    lock (sync)
                        udpClient = from;
                    Send(Answer(Encoding.ASCII.GetString(buffer, 0, count).TrimEnd('\r', '\n')));
                }
            }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
        }

        private void AcceptLoop()
        {
            try
            {
                while (true)
                {
                    TcpClient c = tcp.AcceptTcpClient();
                    c.NoDelay = true;
                    lock (sync)
                        tcpClient = c.GetStream();
                    new Thread(() => TcpLoop(c)) { IsBackground = true, Name = "BravoPeer TCP client" }.Start();
                }
            }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
        }

        private void TcpLoop(TcpClient c)
        {
            try
            {
                StreamReader reader = new StreamReader(c.GetStream(), Encoding.ASCII);
                string line;
                while ((line = reader.ReadLine()) != null)
                    Send(Answer(line));
            }
            catch (IOException) { }
            catch (ObjectDisposedException) { }
            c.Close();
        }

        private void Send(string frame)
        {
            byte[] data = Encoding.ASCII.GetBytes(frame + "\n");
            lock (sync)
            {
                if (stopped)
                    return;
                try
                {
                    if (useTcp && tcpClient != null)
                        tcpClient.Write(data, 0, data.Length);
                    else if (!useTcp && udpClient != null)
                        udp.SendTo(data, udpClient);
                }
                catch (IOException) { }
                catch (SocketException) { }
                catch (ObjectDisposedException) { }
            }
        }

        private static string Frame(string command, params string[] fields)
        {
            StringBuilder s = new StringBuilder("#" + command + ",");
            foreach (string f in fields)
                s.Append(f).Append(',');
            return s.ToString() + Checksum(s.ToString());
        }

        private static string Checksum(string s)
        {
            byte cs = 0;
            foreach (byte b in Encoding.ASCII.GetBytes(s))
                cs ^= b;
            return cs.ToString("X2");
        }

        /// <summary>
        /// The reply to one request frame.
        /// </summary>
        private string Answer(string request)
        {
            int last = request.LastIndexOf(',');
            if (!request.StartsWith("#") || last < 1 || request.Substring(last + 1) != Checksum(request.Substring(0, last + 1)))
                return Frame("NEGATIVE", "Checksum error");
            string[] f = request.Substring(1, last - 1).Split(',');
            CultureInfo inv = CultureInfo.InvariantCulture;
            double number;
            byte channel;
            int decimals;
            lock (sync)
            {
                switch (f[0].ToUpperInvariant())
                {
                    case "PING":
                        return Frame("PONG");
                    case "SETREFRESHEDVAR":
                        if (f.Length != 5 || !byte.TryParse(f[1], out channel) || !int.TryParse(f[4], out decimals))
                            return Frame("NEGATIVE", "Bad parameters");
                        if (!variables.ContainsKey(f[2]))
                            return Frame("NEGATIVE", "Unknown variable " + f[2]);
                        refreshed[channel] = new RefreshedVar { Name = f[2], Decimals = decimals };
                        return Frame("REFRESHEDVARSSET");
                    case "CLEARREFRESHEDVARS":
                        refreshed.Clear();
                        return Frame("REFRESHEDVARSCLEAR");
                    case "ENABLEREFRESHEDVARS":
                        if (f.Length != 2 || !double.TryParse(f[1], NumberStyles.Float, inv, out number) || number <= 0)
                            return Frame("NEGATIVE", "Bad frequency");
                        if (pushTimer != null)
                            pushTimer.Dispose();
                        // The parameter is a frequency: 2 pushes twice a second.
                        int period = (int)Math.Max(1, 1000 / number);
                        pushTimer = new Timer(Push, null, period, period);
                        return Frame("REFRESHEDVARSENABLE");
                    case "DISABLEREFRESHEDVARS":
                        if (pushTimer != null)
                            pushTimer.Dispose();
                        pushTimer = null;
                        return Frame("REFRESHEDVARSDISABLE");
                    case "SETSETTING":
                        if (f.Length != 3 || !double.TryParse(f[2], NumberStyles.Float, inv, out number))
                            return Frame("NEGATIVE", "Bad parameters");
                        return Frame("SETTINGSET");
                    default:
                        return Frame("NEGATIVE", "Unknown command " + f[0]);
                }
            }
        }

        private void Push(object state)
        {
            List<string> fields = new List<string>();
            lock (sync)
            {
                foreach (KeyValuePair<byte, RefreshedVar> r in refreshed)
                {
                    fields.Add(r.Key.ToString(CultureInfo.InvariantCulture));
                    fields.Add(variables[r.Value.Name].ToString("F" + r.Value.Decimals, CultureInfo.InvariantCulture));
                }
            }
            if (fields.Count > 0)
                Send(Frame("SV", fields.ToArray()));
        }
    }
}
