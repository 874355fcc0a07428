// Stands in for the web shop's order service that 005's import from web
// (ObvezaImportEntryFromExcel.ImportFromAPI) downloads from and reports back to.
//   GET  orders             the order lines of the JSON file given by the setting weborders.file
//                           (read at each request), as {"order_list":[...]}
//   POST callback/<RecordID> the record was imported: recorded and printed on the console
//   GET  imported           the records reported imported, with the number of callbacks for each
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using Newtonsoft.Json.Linq;

namespace Stubs
{
    public class WebOrders : IService
    {
        readonly string file;
        readonly Dictionary<string, int> imported = new Dictionary<string, int>();

        public WebOrders(string file) { this.file = file; }

        // the file holds the order list itself or an object with order_list
        JArray Orders()
        {
            if (string.IsNullOrEmpty(file)) throw new ArgumentException("No orders file: start with weborders.file=<orders.json>");
            var json = JToken.Parse(File.ReadAllText(file));
            return json as JArray ?? (JArray)json["order_list"];
        }

        public void Handle(HttpListenerContext c, string path)
        {
            var parts = path.Split('/');
            if (parts[0].Equals("orders", StringComparison.OrdinalIgnoreCase))
                Program.Reply(c, 200, new JObject { ["order_list"] = Orders() });
            else if (parts[0].Equals("callback", StringComparison.OrdinalIgnoreCase) && parts.Length == 2)
            {
                var id = WebUtility.UrlDecode(parts[1]);
                if (!Orders().Any(o => (string)o["RecordID"] == id))
                {
                    Program.Reply(c, 404, "No order record " + id);
                    return;
                }
                lock (imported)
                    imported[id] = imported.TryGetValue(id, out var n) ? n + 1 : 1;
                Console.WriteLine("web orders: record " + id + " reported imported (" + imported[id] + ")");
                Program.Reply(c, 200, new { status = "success", RecordID = id });
            }
            else if (parts[0].Equals("imported", StringComparison.OrdinalIgnoreCase))
                lock (imported)
                    Program.Reply(c, 200, imported.Select(p => new { RecordID = p.Key, Callbacks = p.Value }).ToArray());
            else
                Program.Reply(c, 404, "No HTTP resource was found that matches the request URI.");
        }
    }
}
