// Stand-in for the services behind the program's web hosts, which can't be had here: the routes that
// the web host stand-in (Server.cs) answers, each a host with a path prefix and its handler, and the
// handlers. The data of the services are files in the stand-in's folder:
//   blocked.txt        the blocked customers, one a line: <customer>|<blocked since, yyyy-MM-dd>|<message>
//   prices.txt         the custom prices that the pricing desk has set: <price>|<expires, yyyy-MM-dd>|<unit>
//                      (the unit as the program describes it, the line's responseString)
//   orders/            each order that the order entry took, as <customer>_<n>.etx
//   pricing/           each custom pricing request, as <customer>_<quote>.xml
//   registrations/     each registration, as <id>.xml
//   projects/          each commercial project, as <guid>.json
//   signed.txt         each signing of an agreement: <reference>|<user>|<signed, UTC>|<guid of the signing>
// and the data that the stand-in ships beside WebHost.exe (a file of that name in the folder comes first):
//   agreement.txt      the agreement: <reference>|<days a signing holds>|<title>, then its text
//   contacts.txt       the sales support contacts, a plant a line:
//                      <plant>|<e-mail>|<phone>|<fax>|<name>|<street 1>|<street 2>|<city>|<state>|<post code>
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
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
                // 030 ProjectApiClient; the agreement clients; ContactConfiguration.
                { "projects.vendor.example/api/Projects/", Projects },
                { "agreements.vendor.example/api/agreements/", Agreements },
                { "contacts-host.example/api/SupportContacts", SupportContacts },
            };
        }

        private static Answer Text(string body, int status = 200)
        {
            return new Answer(status, "text/plain", body);
        }

        private static Answer Json(object answer)
        {
            return new Answer(200, "application/json; charset=utf-8", new JavaScriptSerializer().Serialize(answer));
        }

        private string[] DataLines(string name)
        {
            string file = new[] { m_folder, Path.GetDirectoryName(GetType().Assembly.Location) }.Select(folder => Path.Combine(folder, name)).FirstOrDefault(File.Exists);
            return file != null ? File.ReadAllLines(file) : new string[0];
        }

        /// <summary>The path of the request after the route's first segments, unescaped.</summary>
        private static string[] Segments(Request request, int skip)
        {
            return request.Url.Segments.Skip(skip).Select(segment => Uri.UnescapeDataString(segment.TrimEnd('/'))).ToArray();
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
            return Json(answer);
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

        /// <summary>A commercial project as the project service keeps and answers it (023/030 ProjectResponse).</summary>
        public sealed class Project
        {
            public string ProjectId, Title, DealerContactEmail, CustomerNumber, Guid;
            public int ConstructionType, ProjectType, NumFloors;
        }

        /// <summary>
        /// The commercial projects of the dealers, each kept as projects/&lt;guid&gt;.json. POST
        /// createsimple/ makes a project (030 Project) with a number that the dealer has not used
        /// (400 otherwise; none given: the next free one), POST updatesimple/ changes the project of
        /// its guid (030 ProjectUpdate); GET byDealerAndCriteria/&lt;dealer&gt;[/&lt;part of the number
        /// or title&gt;] lists the dealer's projects, byDealerAndProjectNo/&lt;dealer&gt;/&lt;number&gt; and
        /// &lt;guid&gt; answer one project, or 404.
        /// </summary>
        private Answer Projects(Request request)
        {
            var json = new JavaScriptSerializer();
            string folder = DataFolder("projects");
            List<Project> projects = Directory.GetFiles(folder, "*.json").Select(file => json.Deserialize<Project>(File.ReadAllText(file))).ToList();
            string[] path = Segments(request, 3);
            string action = path.FirstOrDefault() ?? string.Empty;
            Func<string, string, bool> same = (a, b) => string.Equals(a, b, StringComparison.OrdinalIgnoreCase);
            if (request.Method == "POST")
            {
                var asked = json.Deserialize<Dictionary<string, object>>(request.Body);
                Func<string, string> text = name => Convert.ToString(asked.ContainsKey(name) ? asked[name] : null, CultureInfo.InvariantCulture).Trim();
                Func<string, int> number = name => asked.ContainsKey(name) ? Convert.ToInt32(asked[name], CultureInfo.InvariantCulture) : 0;
                Project project = action == "createsimple" ? new Project { Guid = System.Guid.NewGuid().ToString(), CustomerNumber = text("CustomerNumber") }
                                : action == "updatesimple" ? projects.FirstOrDefault(p => same(p.Guid, text("Guid"))) : null;
                if (project == null || project.CustomerNumber.Length == 0)
                    return Text("No such project or dealer.", 404);
                List<Project> others = projects.Where(p => same(p.CustomerNumber, project.CustomerNumber) && !same(p.Guid, project.Guid)).ToList();
                string projectId = text("ProjectId").Length > 0 ? text("ProjectId")
                                 : Enumerable.Range(others.Count + 1, others.Count + 1).Select(n => n.ToString(CultureInfo.InvariantCulture)).First(n => !others.Any(p => same(p.ProjectId, n)));
                if (others.Any(p => same(p.ProjectId, projectId)))
                    return Text("The dealer already has a project " + projectId + ".", 400);
                project.ProjectId = projectId;
                project.Title = text("ProjectTitle");
                project.ConstructionType = number("ConstructionType");
                project.ProjectType = number(action == "createsimple" ? "ProjectType" : "BuildingType");
                project.NumFloors = number("NumberOfFloors");
                project.DealerContactEmail = text("DealerContactEmail");
                File.WriteAllText(Path.Combine(folder, project.Guid + ".json"), json.Serialize(project));
                return Json(project);
            }
            if (action == "byDealerAndCriteria" && path.Length > 1)
                return Json(projects.Where(p => same(p.CustomerNumber, path[1]) && (path.Length < 3 || new[] { p.ProjectId, p.Title }.Any(t => t.IndexOf(path[2], StringComparison.OrdinalIgnoreCase) >= 0)))
                                    .OrderBy(p => p.ProjectId).ToList());
            Project found = action == "byDealerAndProjectNo" && path.Length == 3 ? projects.FirstOrDefault(p => same(p.CustomerNumber, path[1]) && same(p.ProjectId, path[2]))
                                                                                : projects.FirstOrDefault(p => same(p.Guid, action));
            return found != null ? Json(found) : Text("No such project.", 404);
        }

        /// <summary>
        /// The agreement of agreement.txt and its signings. GET &lt;reference&gt; answers the
        /// agreement; GET sign/&lt;agreement guid&gt;/&lt;user&gt;/0 records the user's signing in
        /// signed.txt; GET execexists/&lt;reference&gt;/&lt;user&gt; answers the user's latest signing
        /// while it holds, or 404.
        /// </summary>
        private Answer Agreements(Request request)
        {
            string[] agreement = DataLines("agreement.txt");
            string[] head = (agreement.FirstOrDefault() ?? string.Empty).Split(new[] { '|' }, 3);
            if (head.Length < 3)
                return Text("No agreement is kept here.", 404);
            string reference = head[0];
            int days = int.Parse(head[1], CultureInfo.InvariantCulture);
            string guid;
            using (var md5 = MD5.Create())
                guid = new Guid(md5.ComputeHash(Encoding.UTF8.GetBytes(reference))).ToString();
            string[] path = Segments(request, 3);
            if (path.Length == 1 && path[0] == reference)
                return Json(new Dictionary<string, object> { { "Referenceid", reference }, { "Title", head[2] }, { "Body", string.Join("\r\n", agreement.Skip(1)) },
                                                             { "ExpirationDays", days.ToString(CultureInfo.InvariantCulture) }, { "ExecuteUntil", DateTime.Today.AddDays(days).ToString("yyyy-MM-dd") }, { "Guid", guid } });
            if (path.Length == 4 && path[0] == "sign" && path[1] == guid)
            {
                string signing = Guid.NewGuid().ToString();
                File.AppendAllText(Path.Combine(m_folder, "signed.txt"), reference + "|" + path[2] + "|" + DateTime.UtcNow.ToString("o") + "|" + signing + Environment.NewLine);
                return Json(new Dictionary<string, object> { { "UserGuid", signing }, { "AgreementGuid", guid }, { "AcceptedVia", path[3] } });
            }
            if (path.Length == 3 && path[0] == "execexists" && path[1] == reference)
            {
                string[] signed = DataLines("signed.txt").Select(line => line.Split('|')).Where(fields => fields.Length == 4 && string.Equals(fields[1], path[2], StringComparison.OrdinalIgnoreCase))
                                                         .LastOrDefault(fields => DateTime.Parse(fields[2], null, DateTimeStyles.RoundtripKind).AddDays(days) > DateTime.UtcNow);
                if (signed != null)
                    return Json(new Dictionary<string, object> { { "referenceId", reference }, { "userId", signed[1] }, { "acceptedVia", "0" }, { "invocationtDateTime", signed[2] },
                                                                 { "expiresDateTime", DateTime.Parse(signed[2], null, DateTimeStyles.RoundtripKind).AddDays(days).ToString("o") },
                                                                 { "agreementGuid", guid }, { "state", "Executed" }, { "isValid", "true" }, { "guid", signed[3] } });
            }
            return Text("No such agreement or signing.", 404);
        }

        /// <summary>The sales support contacts: a plant for each line of contacts.txt (030 Plants).</summary>
        private Answer SupportContacts(Request request)
        {
            return Json(DataLines("contacts.txt").Select(line => line.Split('|')).Where(fields => fields.Length == 10).Select(fields => new Dictionary<string, object>
            {
                { "Plant", new Dictionary<string, object> { { "Code", fields[0] } } }, { "Email", fields[1] }, { "Phone", fields[2] }, { "Fax", fields[3] },
                { "Address", new Dictionary<string, object> { { "Name", fields[4] }, { "Street1", fields[5] }, { "Street2", fields[6] }, { "City", fields[7] }, { "State", fields[8] }, { "PostCode", fields[9] } } }
            }).ToList());
        }
    }
}
