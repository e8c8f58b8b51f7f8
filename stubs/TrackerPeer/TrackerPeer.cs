// Stand-in for the satellite tracker web service that 010's frmAIS_Sat fetches boat positions
// from. It is not that service: a plain HTTP peer on 127.0.0.1 only, for tries. It is given the
// boats' positions at its start (tracker id, latitude, longitude, transmit time) and answers
// "GET <any path>?...&imei=<id>" with that boat's last position in a <PRE> block, fields
// "Key: value" split by two spaces, as frmAIS_Sat reads them; an unknown id gets a "Sorry" page
// (the service's no-data answer), and a request without an id lists every boat it holds.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;

namespace TrackerPeer
{
    public sealed class TrackerPeer : IDisposable
    {
        /// <summary>A boat's last position as given at the start.</summary>
        public sealed class Position
        {
            public string Id;
            public double Latitude;
            public double Longitude;
            public DateTime TransmitTime;
            public int Served;
        }

        private readonly HttpListener listener = new HttpListener();
        private readonly Dictionary<string, Position> boats;

        /// <summary>A peer serving http://127.0.0.1:port/ with the given positions.</summary>
        public TrackerPeer(int port, IEnumerable<Position> positions)
        {
            boats = positions.ToDictionary(p => p.Id);
            Port = port;
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            new Thread(Loop) { IsBackground = true, Name = "TrackerPeer" }.Start();
        }

        public int Port { get; private set; }

        /// <summary>Raised on the peer's thread with each request's URL and the ids answered.</summary>
        public event Action<string, string> RequestAnswered;

        private void Loop()
        {
            while (listener.IsListening)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); }
                catch (HttpListenerException) { return; }
                catch (ObjectDisposedException) { return; }
                string id = ctx.Request.QueryString["imei"];
                List<Position> found;
                lock (boats)
                    found = id == null ? boats.Values.ToList() : boats.Values.Where(b => b.Id == id.Trim()).ToList();
                StringBuilder page = new StringBuilder("<HTML><BODY>");
                if (found.Count == 0)
                    page.Append("Sorry, no position for " + id);
                foreach (Position p in found)
                {
                    lock (boats) p.Served++;
                    page.Append("Latest position<BR><PRE>IMEI: " + p.Id + "  MOMSN: " + p.Served +
                                "  Transmit Time: " + p.TransmitTime.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) +
                                "  IridiumLatitude: " + p.Latitude.ToString("0.00000", CultureInfo.InvariantCulture) +
                                "  IridiumLongitude: " + p.Longitude.ToString("0.00000", CultureInfo.InvariantCulture) + "<BR></PRE>");
                }
                page.Append("</BODY></HTML>");
                byte[] body = Encoding.ASCII.GetBytes(page.ToString());
                ctx.Response.ContentType = "text/html";
                ctx.Response.ContentLength64 = body.Length;
                ctx.Response.OutputStream.Write(body, 0, body.Length);
                ctx.Response.Close();
                Action<string, string> handler = RequestAnswered;
                if (handler != null) handler(ctx.Request.RawUrl, string.Join(",", found.Select(p => p.Id)));
            }
        }

        public void Dispose()
        {
            listener.Close();
        }
    }
}
