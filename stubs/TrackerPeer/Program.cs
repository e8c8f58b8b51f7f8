// Runs the tracker stand-in (see TrackerPeer.cs):
// mono TrackerPeer.exe [port] id=latitude,longitude[,yyyy-MM-ddTHH:mm:ss] ...   (port 8080 by default;
// the time is UTC, the stand-in's start when none is given).
using System;
using System.Collections.Generic;
using System.Globalization;

namespace TrackerPeer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            int port = 8080;
            List<TrackerPeer.Position> boats = new List<TrackerPeer.Position>();
            foreach (string arg in args)
            {
                int eq = arg.IndexOf('=');
                if (eq < 0) { port = int.Parse(arg); continue; }
                string[] v = arg.Substring(eq + 1).Split(',');
                boats.Add(new TrackerPeer.Position
                {
                    Id = arg.Substring(0, eq),
                    Latitude = double.Parse(v[0], CultureInfo.InvariantCulture),
                    Longitude = double.Parse(v[1], CultureInfo.InvariantCulture),
                    TransmitTime = v.Length > 2 ? DateTime.Parse(v[2], CultureInfo.InvariantCulture) : DateTime.UtcNow
                });
            }
            using (TrackerPeer peer = new TrackerPeer(port, boats))
            {
                peer.RequestAnswered += (url, ids) => Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") + " " + url + " -> " + ids);
                Console.WriteLine("Tracker stand-in on http://127.0.0.1:" + peer.Port + "/ with " + boats.Count + " boats; Enter ends.");
                Console.ReadLine();
            }
        }
    }
}
