// Stand-in for the Bravo instrument server (a device): starts the loopback peer of BravoPeer.cs
// over UDP and TCP. Usage: BravoPeer [port] [NAME=value ...]; the port defaults to 5242, the one
// 010's Bravo link and 005's live data use.
using System;
using System.Collections.Generic;
using System.Globalization;

namespace BravoPeer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            int port = 5242;
            Dictionary<string, double> vars = new Dictionary<string, double>();
            foreach (string name in new[] { "AWA", "AWS", "TWA", "TWS", "TWD", "BSP", "HEEL", "HDG", "SOG", "COG" })
                vars[name] = 0.0;
            foreach (string a in args)
            {
                string[] nv = a.Split('=');
                if (nv.Length == 2)
                    vars[nv[0]] = double.Parse(nv[1], CultureInfo.InvariantCulture);
                else
                    port = int.Parse(a);
            }
            using (BravoPeer udp = new BravoPeer(false, port, vars))
            using (BravoPeer tcp = new BravoPeer(true, port, vars))
            {
                Console.WriteLine("Bravo stand-in peer on 127.0.0.1:" + port + " (UDP and TCP)");
                // Enter ends it; with no console input it runs until it is killed.
                if (Console.ReadLine() == null)
                    System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
            }
        }
    }
}
