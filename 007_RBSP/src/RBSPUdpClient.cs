/*
 * Carries RBSP frames as UDP datagrams. The socket is bound to any local address on an ephemeral
 * port and connected to the remote endpoint before the base class's Start is called. Each
 * ReadFrame receives one datagram into a 6000-byte buffer and ASCII-decodes all but its last byte,
 * matching the single line feed that RBSPEncoder appends. For example, a 20-byte datagram yields
 * 19 characters.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Text;

namespace RBSP
{
    public sealed class RBSPUdpClient : RBSPClient
    {
        #region Member Variables

        private Socket socket;
        private IPEndPoint localEP;
        private IPEndPoint remoteEP;
        private byte[] recvBuffer;

        #endregion Member Variables

        #region Constructors

        public RBSPUdpClient(IPAddress ip, ushort port, int timeout)
            : base(timeout)
        {
            localEP = new IPEndPoint(IPAddress.Any, 0);
            remoteEP = new IPEndPoint(ip, port);
            recvBuffer = new byte[6000];
        }

        /// <summary>
        /// Leaves both endpoints unset, so the caller must use Connect(IPAddress, ushort) rather
        /// than Connect() or BeginConnect.
        /// </summary>
        public RBSPUdpClient(int timeout)
            : base(timeout)
        {
            recvBuffer = new byte[6000];
        }

        #endregion Constructors

        #region Public Methods

        public void Connect(IPAddress ip, ushort port)
        {
            localEP = new IPEndPoint(IPAddress.Any, 0);
            remoteEP = new IPEndPoint(ip, port);
            Connect();
        }

        public override void Connect()
        {
            socket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
            socket.Bind(localEP);
            socket.Connect(remoteEP);
            Start();
        }

        public override void Disconnect()
        {
            socket.Close();
            Stop();
        }

        public override System.IAsyncResult BeginConnect(AsyncCallback callback)
        {
            // BeginConnect needs a socket created first.
            socket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
            socket.Bind(localEP);
            return socket.BeginConnect(remoteEP, callback, socket);
        }

        public override void EndConnect(IAsyncResult asyncResult)
        {
            socket.EndConnect(asyncResult);
            Start();
        }

        #endregion Public Methods

        #region Public Members

        public override bool IsConnected()
        {
            // Reports only the socket's own state; unlike the TCP client, nothing is sent to probe
            // the peer.
            if(!socket.Connected)
            {
                return false;
            }
            return true;
        }

        #endregion Public Members

        #region Internal Members

        protected internal override void WriteFrame(ref byte[] buffer, int len)
        {
            socket.SendTo(buffer, 0, len, SocketFlags.None, remoteEP);
        }

        protected internal override string ReadFrame()
        {
            // The sender's endpoint is written into ep but not used afterwards.
            EndPoint ep = new IPEndPoint(IPAddress.None, 0);
            int count = socket.ReceiveFrom(recvBuffer, 0, recvBuffer.Length, SocketFlags.None, ref ep);
            return Encoding.ASCII.GetString(recvBuffer, 0, (count - 1));
        }

        #endregion Internal Members
    }
}
