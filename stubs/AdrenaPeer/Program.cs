// Runs the Adrena stand-in peer (see AdrenaPeer.cs): mono AdrenaPeer.exe [port], default 5000.
using System;

namespace AdrenaPeer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 5000;
            using (AdrenaPeer peer = new AdrenaPeer(port))
            {
                peer.MessageReceived += m => Console.WriteLine(DateTime.Now.ToString("HH:mm:ss") + " " + m);
                Console.WriteLine("Adrena stand-in on 127.0.0.1:" + peer.Port + "; Enter ends.");
                Console.ReadLine();
            }
        }
    }
}
