// Stand-in for the licence portal (the hosts that 030's FSetup and FLicense ask for a licence
// file), which can't be had here. QuickQuote.exe.config sends every web request of the program
// through the proxy 127.0.0.1:47081; this stand-in listens there:
//   LicenseServer.exe [port]
// and refuses every request, a CONNECT for https included, with 403 Forbidden: no licence is
// ever handed out.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace LicenseServer
{
    internal static class Program
    {
        private static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 47081;
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            Console.WriteLine("LicenseServer refusing on 127.0.0.1:" + port);
            while (true)
            {
                TcpClient client = listener.AcceptTcpClient();
                ThreadPool.QueueUserWorkItem(_ => Refuse(client));
            }
        }

        private static void Refuse(TcpClient client)
        {
            try
            {
                using (client)
                using (NetworkStream stream = client.GetStream())
                {
                    var reader = new StreamReader(stream, Encoding.ASCII);
                    string line = reader.ReadLine();
                    Console.WriteLine("refused: " + line);
                    while (!string.IsNullOrEmpty(line)) line = reader.ReadLine();
                    const string body = "No licence is handed out here.";
                    byte[] answer = Encoding.ASCII.GetBytes("HTTP/1.1 403 Forbidden\r\nContent-Type: text/plain\r\nContent-Length: " +
                                                            body.Length + "\r\nConnection: close\r\n\r\n" + body);
                    stream.Write(answer, 0, answer.Length);
                }
            }
            catch (IOException)
            {
            }
        }
    }
}
