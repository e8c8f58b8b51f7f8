/*
 * Carries RBSP frames over a TCP connection with Nagle's algorithm disabled, so each small write
 * goes out at once. Connecting, either directly or through BeginConnect and EndConnect, wraps the
 * network stream in a StreamReader and then calls the base class's Start. ReadFrame returns one
 * text line per frame, and WriteFrame writes the given bytes and flushes them. IsConnected checks
 * the socket state and probes the peer with a zero-byte send. Disconnect closes the socket, the
 * client and the reader before calling Stop.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.IO;

namespace RBSP
{
    public sealed class RBSPTcpClient : RBSPClient
    {
        #region Member Variables

        private TcpClient client;
        private IPAddress ip;
        private ushort port;
        private TextReader tr;

        #endregion Member Variables

        #region Constructors

        public RBSPTcpClient(IPAddress ip, ushort port, int timeout)
            : base(timeout)
        {
            client = new TcpClient(AddressFamily.InterNetwork);
            this.ip = ip;
            this.port = port;
            client.NoDelay = true;
        }

        #endregion Constructors

        #region Public Methods

        public override void Connect()
        {
            client.Connect(ip, port);
            tr = new StreamReader(client.GetStream());
            Start();
        }

        public override void Disconnect()
        {
            client.Client.Close();
            client.Close();
            tr.Dispose();
            Stop();
        }

        public override System.IAsyncResult BeginConnect(AsyncCallback callback)
        {
            IPEndPoint remoteEP = new IPEndPoint(ip, port);
            // The underlying Socket is passed as the async state. EndConnect must still be called
            // to create the reader and call Start.
            return client.Client.BeginConnect(remoteEP, callback, client.Client);
        }

        public override void EndConnect(IAsyncResult asyncResult)
        {
            client.Client.EndConnect(asyncResult);
            tr = new StreamReader(client.GetStream());
            Start();
        }

        #endregion Public Methods

        #region Public Members

        public override bool IsConnected()
        {
            bool ret = false;
            if (client == null)
            {
                return false;
            }
            if (client.Client == null)
            {
                return false;
            }
            if (!client.Client.Connected)
            {
                return false;
            }
            // Polls for up to 1000 microseconds. A socket that reports readable with zero bytes
            // available has been closed by the peer.
            if (client.Client.Poll(1000, SelectMode.SelectRead))
            {
                if (client.Client.Available == 0)
                {
                    return false;
                }
            }
            if (client.Client.Poll(1000, SelectMode.SelectWrite))
            {
                try
                {
                    byte[] data = new byte[1];
                    // A zero-byte send tests whether the socket can still send without putting
                    // data on the wire.
                    client.Client.Send(data, 0, System.Net.Sockets.SocketFlags.None);
                    ret = true;
                }
                catch (SocketException ex)
                {
                    // Native error code 10035 is still counted as connected; any other failure
                    // leaves ret false.
                    if (ex.NativeErrorCode.Equals(10035))
                    {
                        ret = true;
                    }
                }
                catch (Exception)
                {
                    ret = false;
                }
            }
            return ret;
        }

        #endregion Public Members

        #region Internal Members

        protected internal override void WriteFrame(ref byte[] buffer, int len)
        {
            client.GetStream().Write(buffer, 0, len);
            client.GetStream().Flush();
        }

        protected internal override string ReadFrame()
        {
            // ReadLine strips the line terminator and returns null once the stream has ended.
            return tr.ReadLine();
        }

        #endregion Internal Members
    }
}
