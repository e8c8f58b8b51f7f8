/*
 * Drives the RBSP clients over UDP and TCP on the loopback address, either against a BravoPeer or
 * against raw sockets and a listener that play a peer which never answers, closes at once, or
 * sends hand-written frames. SetUpAndWaitForValues holds the set-up sequence shared by the value
 * tests and blocks until the first RefreshedVarsChanged event. The peers are created with port 0
 * and the real port is read back before the client is built. Every test calls Disconnect in a
 * finally block so the client is stopped even when an assertion fails.
 */
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Xunit;

namespace RBSP.Tests
{
    /// <summary>
    /// The RBSP clients against the stand-in Bravo peer on 127.0.0.1, driven as 010's Bravo link
    /// drives them.
    /// </summary>
    public class RBSPClientTests
    {
        /// <summary>
        /// The expected strings in the theory below show these values at one or two decimals,
        /// matching the last argument each variable is registered with: 32.46 as "32.5", 18.04 as
        /// "18.0", 7.25 as "7.25".
        /// </summary>
        private static Dictionary<string, double> Instruments()
        {
            return new Dictionary<string, double> { { "AWA", 32.46 }, { "HEEL", 18.04 }, { "BSP", 7.25 } };
        }

        /// <summary>
        /// The link's set-up: clear, register the variables, enable the refresh; then waits for
        /// the first pushed frame.
        /// </summary>
        private static SVEventArgs SetUpAndWaitForValues(RBSPClient client)
        {
            SVEventArgs received = null;
            ManualResetEvent arrived = new ManualResetEvent(false);
            // Subscribed before Connect so no frame pushed after enabling can be missed; later
            // frames keep overwriting received, and Set on an already signalled event changes
            // nothing.
            client.RefreshedVarsChanged += (s, e) => { received = e; arrived.Set(); };
            client.Connect();
            Assert.True(client.IsConnected());
            // Refresh is turned off before the list is cleared and rebuilt, and turned on only
            // after all three channels are registered.
            Assert.True(client.DisableRefreshedVars());
            Assert.True(client.ClearRefreshedVars());
            // The channel numbers 3, 4 and 5 become the keys of SVEventArgs.Data.
            Assert.True(client.SetRefreshedVar(3, "AWA", "AWA", 1));
            Assert.True(client.SetRefreshedVar(4, "HEEL", "HEEL", 1));
            Assert.True(client.SetRefreshedVar(5, "BSP", "BSP", 2));
            Assert.True(client.EnableRefreshedVars(20.0));
            // A bounded wait, so a peer that never pushes fails the test instead of hanging it.
            Assert.True(arrived.WaitOne(3000), "no SV frame arrived");
            return received;
        }

        [Theory]
        [InlineData(false)]
        [InlineData(true)]
        public void Client_SetUpAsTheBravoLink_ReceivesPushedValuesByChannel(bool tcp)
        {
            // The first argument picks TCP or UDP; port 0 lets the peer take a free port, read
            // back through peer.Port.
            using (BravoPeer.BravoPeer peer = new BravoPeer.BravoPeer(tcp, 0, Instruments()))
            {
                // The cast gives both branches of the conditional the common RBSPClient type; the
                // last argument is the one the timeout tests below shrink to 300.
                RBSPClient client = tcp
                    ? (RBSPClient)new RBSPTcpClient(IPAddress.Loopback, (ushort)peer.Port, 2000)
                    : new RBSPUdpClient(IPAddress.Loopback, (ushort)peer.Port, 2000);
                try
                {
                    SVEventArgs e = SetUpAndWaitForValues(client);
                    // Compared by content, so the three channels and their formatted strings must
                    // match exactly.
                    Assert.Equal(new Dictionary<byte, string> { { 3, "32.5" }, { 4, "18.0" }, { 5, "7.25" } }, e.Data);
                    Assert.True(client.SetSetting("WINDTABLE", 12.0));
                    Assert.True(client.Ping());
                    Assert.Equal(RBSPClient.KeepAliveStatus.Ok, client.KeepAlive());
                }
                finally
                {
                    client.Disconnect();
                }
                // Once stopped, the client refuses requests, the second one too.
                Assert.False(client.Ping());
                Assert.False(client.Ping());
            }
        }

        [Fact]
        public void AnSVHandlerThatThrows_DoesNotStopTheLaterFrames()
        {
            using (BravoPeer.BravoPeer peer = new BravoPeer.BravoPeer(false, 0, Instruments()))
            {
                RBSPUdpClient client = new RBSPUdpClient(IPAddress.Loopback, (ushort)peer.Port, 2000);
                int calls = 0;
                // Added before the helper's own handler, so on the first frame it throws before
                // that handler runs; the helper can only return if a later frame is still
                // delivered.
                client.RefreshedVarsChanged += (s, e) => { if (calls++ == 0) throw new InvalidOperationException("handler fault"); };
                try
                {
                    Assert.Equal("7.25", SetUpAndWaitForValues(client).Data[5]);
                }
                finally
                {
                    client.Disconnect();
                }
            }
        }

        [Fact]
        public void NegativeReply_RaisesRequestFailedWithTheReason_AndTheClientStaysUsable()
        {
            using (BravoPeer.BravoPeer peer = new BravoPeer.BravoPeer(false, 0, Instruments()))
            {
                RBSPUdpClient client = new RBSPUdpClient(IPAddress.Loopback, (ushort)peer.Port, 2000);
                client.Connect();
                try
                {
                    // A negative reply comes back as RequestFailedException whose Message is the
                    // peer's reason text.
                    RequestFailedException ex = Assert.Throws<RequestFailedException>(
                        () => client.SetRefreshedVar(6, "NOSUCHVAR", "X", 1));
                    Assert.Equal("Unknown variable NOSUCHVAR", ex.Message);
                    // A successful Ping afterwards shows the failed request left the client
                    // usable.
                    Assert.True(client.Ping());
                }
                finally
                {
                    client.Disconnect();
                }
            }
        }

        [Fact]
        public void NoPeer_PingTimesOut_AndKeepAliveReportsKo()
        {
            using (Socket silent = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp))
            {
                // A bound UDP socket that never reads or replies gives a real port with no peer
                // behind it; the 300 timeout keeps the test short.
                silent.Bind(new IPEndPoint(IPAddress.Loopback, 0));
                RBSPUdpClient client = new RBSPUdpClient(IPAddress.Loopback, (ushort)((IPEndPoint)silent.LocalEndPoint).Port, 300);
                client.Connect();
                try
                {
                    // The same silence surfaces two ways: Ping throws TimeoutException, while
                    // KeepAlive reports Ko.
                    Assert.Throws<TimeoutException>(() => client.Ping());
                    Assert.Equal(RBSPClient.KeepAliveStatus.Ko, client.KeepAlive());
                }
                finally
                {
                    client.Disconnect();
                }
            }
        }

        [Fact]
        public void TcpPeerThatClosesTheConnection_LeavesRequestsTimingOut()
        {
            TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            // The listener was started on port 0, so its assigned port is read from LocalEndpoint.
            RBSPTcpClient client = new RBSPTcpClient(IPAddress.Loopback, (ushort)((IPEndPoint)listener.LocalEndpoint).Port, 300);
            client.Connect();
            // The client's connection is accepted and closed at once, then the listener stops, so
            // nothing is left to answer.
            listener.AcceptSocket().Close();
            listener.Stop();
            try
            {
                // Run on a task so a hung request shows up as a failed three-second Wait instead
                // of blocking the test run.
                System.Threading.Tasks.Task<RBSPClient.KeepAliveStatus> check = System.Threading.Tasks.Task.Run(() => client.KeepAlive());
                Assert.True(check.Wait(3000), "the request hung");
                Assert.Equal(RBSPClient.KeepAliveStatus.Ko, check.Result);
            }
            finally
            {
                client.Disconnect();
            }
        }

        /// <summary>
        /// The client never verifies the checksum of what it receives: a reply or a pushed frame
        /// with a wrong checksum is taken as it stands. The stand-in always sends correct frames,
        /// so a raw socket plays the peer here.
        /// </summary>
        [Fact]
        public async System.Threading.Tasks.Task FramesWithAWrongChecksum_AreTakenAsTheyStand()
        {
            using (Socket peer = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp))
            {
                peer.Bind(new IPEndPoint(IPAddress.Loopback, 0));
                // A raw UDP socket plays the peer so the test sees the exact bytes the client
                // sends and can answer by hand.
                RBSPUdpClient client = new RBSPUdpClient(IPAddress.Loopback, (ushort)((IPEndPoint)peer.LocalEndPoint).Port, 2000);
                SVEventArgs received = null;
                ManualResetEvent arrived = new ManualResetEvent(false);
                client.RefreshedVarsChanged += (s, e) => { received = e; arrived.Set(); };
                client.Connect();
                try
                {
                    // Ping blocks until a reply arrives, so it runs on a task while this thread
                    // reads the request and answers it.
                    System.Threading.Tasks.Task<bool> ping = System.Threading.Tasks.Task.Run(() => client.Ping());
                    EndPoint from = new IPEndPoint(IPAddress.Any, 0);
                    byte[] buffer = new byte[100];
                    // ReceiveFrom fills from with the client's address, which the replies are sent
                    // back to.
                    int n = peer.ReceiveFrom(buffer, ref from);
                    Assert.Equal("#PING,1F\n", Encoding.ASCII.GetString(buffer, 0, n));
                    peer.SendTo(Encoding.ASCII.GetBytes("#PONG,00\n"), from);
                    Assert.True(await ping);
                    // An unrequested SV frame with channel 3 and value 21.5 reaches the handler as
                    // Data[3].
                    peer.SendTo(Encoding.ASCII.GetBytes("#SV,3,21.5,00\n"), from);
                    Assert.True(arrived.WaitOne(2000));
                    Assert.Equal("21.5", received.Data[3]);
                }
                finally
                {
                    client.Disconnect();
                }
            }
        }
    }
}
