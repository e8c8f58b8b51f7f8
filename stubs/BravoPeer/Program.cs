// Stand-in for the Bravo instrument server (a device): starts the loopback peer of BravoPeer.cs
// over UDP and TCP. Usage: BravoPeer [port] [NAME=value ...]; the port defaults to 5242, the one
// 010's Bravo link and 005's live data use. While it runs, a line "NAME=value" on the console sets
// a variable; an empty line ends it (the end of the input leaves it running until it is killed).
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
                string line;
                while ((line = Console.ReadLine()) != "")
                {
                    if (line == null)
                        System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
                    string[] nv = line.Split('=');
                    double v;
                    if (nv.Length == 2 && double.TryParse(nv[1], NumberStyles.Float, CultureInfo.InvariantCulture, out v))
                    {
                        udp.SetVariable(nv[0].Trim(), v);
                        tcp.SetVariable(nv[0].Trim(), v);
                    }
                }
            }
        }
    }
}
