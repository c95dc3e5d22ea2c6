// Stand-in for the web hosts that the program calls (the licence portal, the order entry, the
// customer block check, custom pricing, registration, commercial projects, agreements, sales support
// contacts), which can't be had here. QuickQuote.exe.config
// sends every web request of the program through the proxy 127.0.0.1:47081; this stand-in is that
// proxy and answers for the hosts itself:
//   WebHost.exe [port] [folder]
// port 47081 and the folder WebHost in the user's settings folder ($XDG_CONFIG_HOME or ~/.config)
// by default. It reads each proxied request: http as an absolute URL, https as a CONNECT tunnel in
// which it speaks TLS with a certificate for the hosts of its routes. That certificate is issued by
// the stand-in's own certificate authority (made once and kept in the folder as ca.cer and ca.key),
// which it trusts for this user in Mono's certificate store, so that the program's certificate
// check passes. Each request is answered by the handler of its route (Services.cs), under one lock;
// what no route serves gets 404.
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Authentication;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading;
using System.Web;
using Mono.Security.X509;
using Mono.Security.X509.Extensions;

namespace WebHost
{
    /// <summary>One request as the program sent it.</summary>
    public sealed class Request
    {
        public string Method;
        public Uri Url;
        public Dictionary<string, string> Headers = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public string Body;

        public NameValueCollection Query
        {
            get { return HttpUtility.ParseQueryString(Url.Query); }
        }
    }

    /// <summary>The answer to one request.</summary>
    public sealed class Answer
    {
        public readonly int Status;
        public readonly string ContentType;
        public readonly string Body;

        public Answer(int status, string contentType, string body)
        {
            Status = status;
            ContentType = contentType;
            Body = body;
        }
    }

    public sealed partial class Server : IDisposable
    {
        private readonly string m_folder;
        private readonly TcpListener m_listener;
        private readonly Dictionary<string, Func<Request, Answer>> m_routes;
        private readonly X509Certificate2 m_certificate;

        public Server(int port, string folder)
        {
            m_folder = folder;
            Directory.CreateDirectory(folder);
            m_routes = Routes();
            string caFile = Path.Combine(folder, "ca.cer"), caKeyFile = Path.Combine(folder, "ca.key");
            var caKey = new RSACryptoServiceProvider(2048);
            if (File.Exists(caKeyFile))
                caKey.FromXmlString(File.ReadAllText(caKeyFile));
            else
            {
                // A name of its own: Mono's store keeps one authority a name.
                string name = "CN=Web host stand-in authority " + Guid.NewGuid().ToString("N");
                File.WriteAllText(caKeyFile, caKey.ToXmlString(true));
                File.WriteAllBytes(caFile, Issue(name, name, caKey, caKey, null));
            }
            var authority = new Mono.Security.X509.X509Certificate(File.ReadAllBytes(caFile));
            X509StoreManager.NewCurrentUser.TrustedRoot.Import(authority);
            // Mono's TLS fails the handshake (a NullReferenceException on the server side) with a key
            // one of whose private numbers starts with a zero byte, about one key in seventy: such a
            // key is made again.
            RSACryptoServiceProvider key;
            RSAParameters numbers;
            do
            {
                key = new RSACryptoServiceProvider(2048);
                numbers = key.ExportParameters(true);
            } while (new[] { numbers.D, numbers.P, numbers.Q, numbers.DP, numbers.DQ, numbers.InverseQ }.Any(number => number[0] == 0));
            string[] hosts = m_routes.Keys.Select(route => route.Substring(0, route.IndexOf('/'))).Distinct().ToArray();
            var pfx = new PKCS12 { Password = "webhost" };
            pfx.AddCertificate(new Mono.Security.X509.X509Certificate(Issue("CN=" + hosts[0], authority.SubjectName, key, caKey, hosts)));
            pfx.AddPkcs8ShroudedKeyBag(key);
            m_certificate = new X509Certificate2(pfx.GetBytes(), "webhost");
            m_listener = new TcpListener(IPAddress.Loopback, port);
            m_listener.Start();
            new Thread(Listen) { IsBackground = true }.Start();
        }

        public void Dispose()
        {
            m_listener.Stop();
        }

        /// <summary>A certificate of the authority (hosts Nothing) or for the hosts, signed by the authority's key.</summary>
        private static byte[] Issue(string subject, string authority, RSA key, RSA authorityKey, string[] hosts)
        {
            byte[] serial = Guid.NewGuid().ToByteArray();
            serial[0] &= 0x7F;
            var builder = new X509CertificateBuilder(3)
            {
                Hash = "SHA256",
                SerialNumber = serial,
                IssuerName = authority,
                SubjectName = subject,
                SubjectPublicKey = key,
                NotBefore = DateTime.UtcNow.AddDays(-1),
                NotAfter = DateTime.UtcNow.AddYears(10)
            };
            if (hosts == null)
                builder.Extensions.Add(new BasicConstraintsExtension { CertificateAuthority = true });
            else
                builder.Extensions.Add(new SubjectAltNameExtension(null, hosts, null, null));
            return builder.Sign(authorityKey);
        }

        private void Listen()
        {
            while (true)
            {
                TcpClient client;
                try { client = m_listener.AcceptTcpClient(); }
                catch (Exception) { return; }
                ThreadPool.QueueUserWorkItem(_ => Serve(client));
            }
        }

        private void Serve(TcpClient client)
        {
            try
            {
                using (client)
                {
                    Stream stream = client.GetStream();
                    Request request = Read(stream);
                    if (request != null && request.Method == "CONNECT")
                    {
                        Write(stream, "HTTP/1.1 200 Connection established\r\n\r\n");
                        var tls = new SslStream(stream);
                        tls.AuthenticateAsServer(m_certificate, false, SslProtocols.Tls12, false);
                        stream = tls;
                        request = Read(stream);
                    }
                    if (request == null) return;
                    Answer answer = Route(request);
                    Console.WriteLine(request.Method + " " + request.Url + " " + answer.Status);
                    byte[] body = Encoding.UTF8.GetBytes(answer.Body);
                    Write(stream, "HTTP/1.1 " + answer.Status + " " + (HttpStatusCode)answer.Status + "\r\nContent-Type: " + answer.ContentType +
                                  "\r\nContent-Length: " + body.Length + "\r\nConnection: close\r\n\r\n");
                    stream.Write(body, 0, body.Length);
                    stream.Flush();
                }
            }
            catch (Exception e) when (e is IOException || e is AuthenticationException)
            {
                Console.WriteLine("dropped: " + (e.InnerException ?? e).Message);
            }
        }

        private Answer Route(Request request)
        {
            string target = request.Url.Host + request.Url.AbsolutePath;
            foreach (KeyValuePair<string, Func<Request, Answer>> route in m_routes)
            {
                if (target.StartsWith(route.Key, StringComparison.OrdinalIgnoreCase))
                    lock (m_routes) return route.Value(request);
            }
            return new Answer(404, "text/plain", "Nothing is served at " + target + " here.");
        }

        /// <summary>Reads the request line, the headers and the body (Content-Length); Nothing at the end of the stream.</summary>
        private static Request Read(Stream stream)
        {
            string[] first = ReadLine(stream).Split(' ');
            if (first.Length < 3) return null;
            var request = new Request { Method = first[0] };
            for (string line = ReadLine(stream); line.Length > 0; line = ReadLine(stream))
            {
                int colon = line.IndexOf(':');
                if (colon > 0) request.Headers[line.Substring(0, colon).Trim()] = line.Substring(colon + 1).Trim();
            }
            string target = first[1];
            request.Url = new Uri(request.Method == "CONNECT" ? "https://" + target : target.StartsWith("/") ? "https://" + request.Headers["Host"] + target : target);
            string length;
            var body = new byte[request.Headers.TryGetValue("Content-Length", out length) ? int.Parse(length) : 0];
            for (int read = 0, n = 1; read < body.Length && n > 0; read += n)
                n = stream.Read(body, read, body.Length - read);
            request.Body = Encoding.UTF8.GetString(body);
            return request;
        }

        private static string ReadLine(Stream stream)
        {
            var line = new StringBuilder();
            for (int b = stream.ReadByte(); b >= 0 && b != '\n'; b = stream.ReadByte())
                if (b != '\r') line.Append((char)b);
            return line.ToString();
        }

        private static void Write(Stream stream, string text)
        {
            byte[] bytes = Encoding.ASCII.GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
        }

        public static void Main(string[] args)
        {
            int port = args.Length > 0 ? int.Parse(args[0]) : 47081;
            string folder = args.Length > 1 ? args[1] : Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "WebHost");
            using (new Server(port, folder))
            {
                Console.WriteLine("Web host stand-in on 127.0.0.1:" + port + ", its data in " + folder);
                Thread.Sleep(Timeout.Infinite);
            }
        }
    }
}
