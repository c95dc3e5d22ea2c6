// Stand-in for the order-entry web service (the ETX reader servlet that 023's
// QuoteFunctions.TrySendEtxToEltaVexOrderEntryWebService posts an order's ETX text to), which
// can't be had here. It listens on 127.0.0.1 only:
//   OrderEntryService.exe <port> <folder>
// takes the posted ETX as the order entry does: it needs the file header (FHD, the customer
// number in field 3) and at least one quote header (HDR), keeps the order in <folder> as
// <customer>_<n>.etx and answers "ok ..." in plain text, or the reason it refused the order.
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;

namespace OrderEntryService
{
    public sealed class Server : IDisposable
    {
        private readonly HttpListener m_listener = new HttpListener();
        private readonly string m_folder;

        public Server(int port, string folder)
        {
            m_folder = folder;
            Directory.CreateDirectory(folder);
            m_listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            m_listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Dispose()
        {
            m_listener.Close();
        }

        private void Serve()
        {
            while (m_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = m_listener.GetContext(); }
                catch (Exception) { return; }
                string answer = null;
                if (context.Request.HttpMethod == "POST" && context.Request.Url.AbsolutePath.EndsWith("/ReaderServlet", StringComparison.Ordinal))
                {
                    using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
                        answer = TakeOrder(reader.ReadToEnd());
                }
                else
                {
                    context.Response.StatusCode = 404;
                }
                context.Response.ContentType = "text/plain";
                byte[] body = Encoding.UTF8.GetBytes(answer ?? "not found");
                context.Response.OutputStream.Write(body, 0, body.Length);
                context.Response.Close();
            }
        }

        private string TakeOrder(string etx)
        {
            string[] records = etx.Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
            string[] header = records.Where(r => r.StartsWith("FHD|", StringComparison.Ordinal)).Select(r => r.Split('|')).FirstOrDefault();
            if (header == null)
                return "error: the ETX has no file header (FHD).";
            string customer = header.Length > 3 ? header[3].Trim() : string.Empty;
            if (customer.Length == 0)
                return "error: the file header names no customer.";
            int quotes = records.Count(r => r.StartsWith("HDR|", StringComparison.Ordinal));
            if (quotes == 0)
                return "error: the ETX holds no quote (HDR).";
            lock (m_listener)
            {
                int n = Directory.GetFiles(m_folder, customer + "_*.etx").Length + 1;
                File.WriteAllText(Path.Combine(m_folder, customer + "_" + n + ".etx"), etx, Encoding.UTF8);
            }
            return "ok: " + quotes + " quote(s) taken for customer " + customer + ".";
        }

        public static void Main(string[] args)
        {
            using (new Server(int.Parse(args[0]), args[1]))
            {
                Console.WriteLine("Order entry stand-in listening on http://127.0.0.1:" + args[0] + "/");
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
