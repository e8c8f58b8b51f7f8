// Runs the WTP stand-in peer (see WtpPeer.cs): mono WtpPeer.exe [port], default 5300.
using System;

namespace WtpPeer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 5300;
            using (WtpPeer peer = new WtpPeer(port))
            {
                peer.CommandAnswered += (c, a) => Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") + " " + c + " -> " + a);
                Console.WriteLine("WTP stand-in on 127.0.0.1:" + peer.Port + "; Enter ends.");
                Console.ReadLine();
            }
        }
    }
}
