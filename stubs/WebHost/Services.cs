// Stand-in for the services behind the program's web hosts, which can't be had here: the routes that
// the web host stand-in (Server.cs) answers, each a host with a path prefix and its handler, and the
// handlers. The data of the services are files in the stand-in's folder:
//   blocked.txt        the blocked customers, one a line: <customer>|<blocked since, yyyy-MM-dd>|<message>
//   prices.txt         the custom prices that the pricing desk has set: <price>|<expires, yyyy-MM-dd>|<unit>
//                      (the unit as the program describes it, the line's responseString)
//   orders/            each order that the order entry took, as <customer>_<n>.etx
//   pricing/           each custom pricing request, as <customer>_<quote>.xml
//   registrations/     each registration, as <id>.xml
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Web;
using System.Web.Script.Serialization;
using System.Xml.Linq;

namespace WebHost
{
    public sealed partial class Server
    {
        private Dictionary<string, Func<Request, Answer>> Routes()
        {
            return new Dictionary<string, Func<Request, Answer>>
            {
                // The licence portal (030 FSetup, FLicense, FImportCustInfo; 023 CommonUrls): always refused.
                { "licensing.example/", Refuse },
                { "ws.licensing.example/", Refuse },
                { "portal.example/", Refuse },
                { "ws.vendor.example/consales/", Refuse },
                // 023 QuoteFunctions and BlockCustomerDetails.
                { "ws.quotes.example/etxReader/ReaderServlet", TakeOrder },
                { "ws.vendor.example/etxReader/GetStopCustData", BlockDetails },
                { "ws.quotes.example/sales/GetCustomQuote", CustomPrices },
                // 030 FRegistrationInfo.
                { "ws.registration.example/sales/QQRegistration", Registration },
            };
        }

        private static Answer Text(string body, int status = 200)
        {
            return new Answer(status, "text/plain", body);
        }

        private string[] DataLines(string name)
        {
            string file = Path.Combine(m_folder, name);
            return File.Exists(file) ? File.ReadAllLines(file) : new string[0];
        }

        private string DataFolder(string name)
        {
            return Directory.CreateDirectory(Path.Combine(m_folder, name)).FullName;
        }

        private static Answer Refuse(Request request)
        {
            return Text("No licence is handed out here.", 403);
        }

        /// <summary>
        /// The order entry (the ETX reader servlet) takes the posted ETX as the order entry does: it
        /// needs the file header (FHD, the customer number in field 3) and at least one quote header
        /// (HDR), keeps the order and answers "ok ...", or the reason it refused the order.
        /// </summary>
        private Answer TakeOrder(Request request)
        {
            string[] records = request.Body.Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
            string[] header = records.Where(r => r.StartsWith("FHD|", StringComparison.Ordinal)).Select(r => r.Split('|')).FirstOrDefault();
            if (header == null)
                return Text("error: the ETX has no file header (FHD).");
            string customer = header.Length > 3 ? header[3].Trim() : string.Empty;
            if (customer.Length == 0)
                return Text("error: the file header names no customer.");
            int quotes = records.Count(r => r.StartsWith("HDR|", StringComparison.Ordinal));
            if (quotes == 0)
                return Text("error: the ETX holds no quote (HDR).");
            string orders = DataFolder("orders");
            int n = Directory.GetFiles(orders, customer + "_*.etx").Length + 1;
            File.WriteAllText(Path.Combine(orders, customer + "_" + n + ".etx"), request.Body, Encoding.UTF8);
            return Text("ok: " + quotes + " quote(s) taken for customer " + customer + ".");
        }

        /// <summary>The block check (GET ?custNum=): the customer's block as JSON, from blocked.txt.</summary>
        private Answer BlockDetails(Request request)
        {
            string customer = request.Query["custNum"];
            string[] block = DataLines("blocked.txt").Select(line => line.Split(new[] { '|' }, 3)).FirstOrDefault(fields => fields.Length == 3 && fields[0].Trim() == customer);
            var answer = new Dictionary<string, object> { { "CustNum", customer }, { "CustIsBlocked", block != null } };
            if (block != null)
            {
                answer["BlockDate"] = DateTime.Parse(block[1], CultureInfo.InvariantCulture);
                answer["Message"] = block[2];
            }
            return new Answer(200, "application/json; charset=utf-8", new JavaScriptSerializer().Serialize(answer));
        }

        /// <summary>
        /// Custom pricing: the program posts &lt;customPricing quoteNumber customerNumber&gt; with a
        /// &lt;line serialNum entity priceVersion quantity responseString/&gt; for each custom-priced
        /// line. The request is kept for the pricing desk; the answer holds a &lt;line serialNum price
        /// expireDate/&gt; for each line whose unit the desk has priced in prices.txt.
        /// </summary>
        private Answer CustomPrices(Request request)
        {
            XElement asked = XDocument.Parse(request.Body).Root;
            asked.Save(Path.Combine(DataFolder("pricing"), (string)asked.Attribute("customerNumber") + "_" + (string)asked.Attribute("quoteNumber") + ".xml"));
            Dictionary<string, string[]> prices = DataLines("prices.txt").Select(line => line.Split(new[] { '|' }, 3)).Where(fields => fields.Length == 3)
                                                                         .GroupBy(fields => fields[2]).ToDictionary(unit => unit.Key, unit => unit.Last());
            var answer = new XElement("customPricing", asked.Attributes(),
                                      from line in asked.Elements("line")
                                      where prices.ContainsKey((string)line.Attribute("responseString") ?? string.Empty)
                                      let price = prices[(string)line.Attribute("responseString")]
                                      select new XElement("line", line.Attribute("serialNum"), new XAttribute("price", price[0]), new XAttribute("expireDate", price[1])));
            return new Answer(200, "text/xml", answer.ToString());
        }

        /// <summary>
        /// Registration. A POST (the form field xml: &lt;registrationinfo&gt; with &lt;registration id
        /// dealername username title marketcommunication email/&gt; and a &lt;customer number/&gt; for
        /// each of the licence's customers) is kept and answered status="OK". A GET (?custNum=)
        /// answers the dealer name of the latest registration for that customer, or an "Error" line.
        /// </summary>
        private Answer Registration(Request request)
        {
            string folder = DataFolder("registrations");
            if (request.Method == "GET")
            {
                string customer = request.Query["custNum"];
                string dealer = new DirectoryInfo(folder).GetFiles("*.xml").OrderBy(file => file.LastWriteTimeUtc).Select(file => XDocument.Load(file.FullName).Root)
                                                         .Where(info => info.Elements("customer").Any(c => (string)c.Attribute("number") == customer))
                                                         .Select(info => (string)info.Element("registration").Attribute("dealername")).LastOrDefault();
                return Text(dealer ?? "Error: no dealer is registered for customer " + customer + ".");
            }
            XDocument registration = XDocument.Parse(HttpUtility.ParseQueryString(request.Body)["xml"] ?? "<registrationinfo/>");
            Guid id;
            if (!Guid.TryParse((string)registration.Root.Element("registration")?.Attribute("id"), out id))
                return new Answer(200, "text/xml", "<registrationinfo status=\"Error\" message=\"The registration has no id.\"/>");
            registration.Save(Path.Combine(folder, id + ".xml"));
            return new Answer(200, "text/xml", "<registrationinfo status=\"OK\" id=\"" + id + "\"/>");
        }
    }
}
