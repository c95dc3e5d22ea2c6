// Stand-in for the Quick Quote update web service (the SOAP 1.1 service behind 021's generated
// client QQUpdateWS.QQUpdater), which can't be had here. It listens on 127.0.0.1 only:
//   QQUpdateService.exe <port> <folder>
// and answers GetCoreUpdateApp from <folder>/core.txt and GetCatalogUpdateApp from
// <folder>/<catalog guid>.txt, each holding one line
//   installerPath,version,releaseNotesPath,isCritical,releaseDate
// The line is answered only when its version is newer than the caller's current version; else the
// answer is empty (no update). Any GET answers the file of that name in <folder> (the installers).
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml.Linq;

namespace QQUpdateService
{
    internal static class Program
    {
        private const string ServiceNamespace = "http://quotes.example/";
        private const string SoapNamespace = "http://schemas.xmlsoap.org/soap/envelope/";
        private static string s_folder;

        private static void Main(string[] args)
        {
            s_folder = Path.GetFullPath(args[1]);
            var listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + int.Parse(args[0]) + "/");
            listener.Start();
            Console.WriteLine("QQUpdateService listening on " + listener.Prefixes.First());
            while (true)
            {
                var context = listener.GetContext();
                ThreadPool.QueueUserWorkItem(_ => Handle(context));
            }
        }

        private static void Handle(HttpListenerContext context)
        {
            try
            {
                if (context.Request.HttpMethod == "POST") AnswerSoap(context);
                else AnswerFile(context);
            }
            catch (Exception ex)
            {
                Console.Error.WriteLine(ex);
                context.Response.StatusCode = 500;
            }
            finally
            {
                context.Response.Close();
            }
        }

        private static void AnswerFile(HttpListenerContext context)
        {
            var path = Path.Combine(s_folder, Path.GetFileName(Uri.UnescapeDataString(context.Request.Url.AbsolutePath)));
            if (!File.Exists(path))
            {
                context.Response.StatusCode = 404;
                return;
            }
            var bytes = File.ReadAllBytes(path);
            context.Response.ContentType = "application/octet-stream";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
        }

        private static void AnswerSoap(HttpListenerContext context)
        {
            XElement call;
            using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
                call = XDocument.Load(reader).Root.Elements().First(e => e.Name.LocalName == "Body").Elements().First();
            string operation = call.Name.LocalName;
            Func<string, string> arg = name => (string)call.Elements().FirstOrDefault(e => e.Name.LocalName == name) ?? string.Empty;
            string answer;
            if (operation == "GetCoreUpdateApp")
                answer = Offer("core.txt", arg("CurrentCoreVersion"));
            else if (operation == "GetCatalogUpdateApp")
                answer = Offer(new Guid(arg("CatalogID")).ToString() + ".txt", arg("CurrentCatalogVersion"));
            else
            {
                WriteSoap(context, 500, new XElement(XName.Get("Fault", SoapNamespace),
                    new XElement("faultcode", "soap:Client"), new XElement("faultstring", "Unknown operation " + operation)));
                return;
            }
            Console.WriteLine(operation + " -> " + answer);
            XNamespace ns = ServiceNamespace;
            WriteSoap(context, 200, new XElement(ns + (operation + "Response"), new XElement(ns + (operation + "Result"), answer)));
        }

        /// <summary>The update line of the file when it offers a newer version than the current one.</summary>
        private static string Offer(string fileName, string currentVersion)
        {
            var path = Path.Combine(s_folder, fileName);
            if (!File.Exists(path)) return string.Empty;
            var line = File.ReadAllLines(path).FirstOrDefault(l => l.Trim().Length > 0);
            if (line == null) return string.Empty;
            Version offered = new Version(line.Split(',')[1].Trim()), current;
            if (Version.TryParse(currentVersion, out current) && offered <= current) return string.Empty;
            return line.Trim();
        }

        private static void WriteSoap(HttpListenerContext context, int status, XElement body)
        {
            XNamespace soap = SoapNamespace;
            var envelope = new XDocument(new XElement(soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", SoapNamespace),
                new XElement(soap + "Body", body)));
            var bytes = new UTF8Encoding(false).GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?>" + envelope.ToString(SaveOptions.DisableFormatting));
            context.Response.StatusCode = status;
            context.Response.ContentType = "text/xml; charset=utf-8";
            context.Response.ContentLength64 = bytes.Length;
            context.Response.OutputStream.Write(bytes, 0, bytes.Length);
        }
    }
}
