// Stand-in for the UDP link of the Adrena navigation program, the peer of 010's frmUDPtoAdrena.
// It is not Adrena: a plain peer on 127.0.0.1 only, for tests and tries. It keeps every datagram
// it receives, and answers a connection test "[test request] <port>" with "[test reply]" sent to
// that port on 127.0.0.1.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace AdrenaPeer
{
    public sealed class AdrenaPeer : IDisposable
    {
        private readonly UdpClient udp;
        private readonly List<string> received = new List<string>();
        private volatile bool stopped;

        /// <summary>A peer listening on 127.0.0.1:port (0 picks a free port).</summary>
        public AdrenaPeer(int port)
        {
            udp = new UdpClient(new IPEndPoint(IPAddress.Loopback, port));
            Port = ((IPEndPoint)udp.Client.LocalEndPoint).Port;
            new Thread(Loop) { IsBackground = true, Name = "AdrenaPeer" }.Start();
        }

        public int Port { get; private set; }

        /// <summary>Raised on the peer's thread for each datagram received.</summary>
        public event Action<string> MessageReceived;

        /// <summary>The datagrams received so far, in order.</summary>
        public string[] Received
        {
            get { lock (received) return received.ToArray(); }
        }

        private void Loop()
        {
            while (!stopped)
            {
                IPEndPoint from = new IPEndPoint(IPAddress.Any, 0);
                byte[] data;
                try { data = udp.Receive(ref from); }
                catch (SocketException) { if (stopped) return; continue; }
                catch (ObjectDisposedException) { return; }
                string msg = Encoding.ASCII.GetString(data);
                lock (received) received.Add(msg);
                const string request = "[test request] ";
                int replyPort;
                if (msg.StartsWith(request) && int.TryParse(msg.Substring(request.Length).Trim(), out replyPort))
                {
                    byte[] reply = Encoding.ASCII.GetBytes("[test reply]");
                    udp.Send(reply, reply.Length, new IPEndPoint(IPAddress.Loopback, replyPort));
                }
                Action<string> handler = MessageReceived;
                if (handler != null) handler(msg);
            }
        }

        public void Dispose()
        {
            stopped = true;
            udp.Close();
        }
    }
}
