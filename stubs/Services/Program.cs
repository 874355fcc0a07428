// Stands in for the HTTP servers the parts call but that cannot be had here (each
// service's file says which): one listener on 127.0.0.1 that hands each request to
// the service named by the first segment of its path, e.g. /bank/... -> BankGateway.
// Usage: StubServices.exe [port=8765] [name=value ...]   (settings for the services)
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using Newtonsoft.Json;

namespace Stubs
{
    public interface IService
    {
        // path: the rest of the request path after the service's segment, empty segments dropped
        void Handle(HttpListenerContext context, string path);
    }

    public static class Program
    {
        public static Dictionary<string, IService> Services;
        static HttpListener listener;

        public static void Main(string[] args)
        {
            Start(args.Length > 0 ? int.Parse(args[0]) : 8765, args.Skip(1).ToArray());
            Thread.Sleep(Timeout.Infinite);
        }

        public static void Start(int port, params string[] settings)
        {
            var set = settings.Select(s => s.Split(new[] { '=' }, 2)).ToDictionary(p => p[0], p => p.Length > 1 ? p[1] : "");
            Func<string, string> setting = name => set.TryGetValue(name, out var v) ? v : null;
            Services = new Dictionary<string, IService>(StringComparer.OrdinalIgnoreCase)
            {
                { "bank", new BankGateway(setting("bank.accounts")) },
                { "dbsettings", new DbSettings(setting("db.user"), setting("db.password"), setting("db.server"), setting("db.api")) },
                { "eway", new EWayBill() },
                { "weborders", new WebOrders(setting("weborders.file")) },
            };
            listener = new HttpListener();
            listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            new Thread(Serve) { IsBackground = true }.Start(listener);
            Console.WriteLine("stub services on http://127.0.0.1:" + port + "/ : " + string.Join(", ", Services.Keys));
        }

        public static void Stop()
        {
            listener?.Close();
            listener = null;
        }

        static void Serve(object state)
        {
            var l = (HttpListener)state;
            while (l.IsListening)
            {
                HttpListenerContext c;
                try { c = l.GetContext(); } catch (Exception) { return; }
                var parts = c.Request.Url.AbsolutePath.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
                try
                {
                    if (parts.Length > 0 && Services.TryGetValue(parts[0], out var service))
                        service.Handle(c, string.Join("/", parts.Skip(1)));
                    else
                        Reply(c, 404, "No service at " + c.Request.Url.AbsolutePath);
                }
                catch (Exception ex)
                {
                    try { Reply(c, ex is ArgumentException ? 400 : 500, ex.Message); } catch (Exception) { }
                }
            }
        }

        // the form fields of a POST (application/x-www-form-urlencoded), else the query string.
        // (Not System.Web's HttpUtility: under Mono, in a test host's AppDomain, it empties appSettings.)
        public static NameValueCollection Form(HttpListenerContext c)
        {
            if (!c.Request.HasEntityBody) return c.Request.QueryString;
            var form = new NameValueCollection();
            using (var r = new StreamReader(c.Request.InputStream, Encoding.UTF8))
                foreach (var field in r.ReadToEnd().Split(new[] { '&' }, StringSplitOptions.RemoveEmptyEntries))
                {
                    var p = field.Split(new[] { '=' }, 2);
                    form.Add(WebUtility.UrlDecode(p[0]), p.Length > 1 ? WebUtility.UrlDecode(p[1]) : "");
                }
            return form;
        }

        public static void Reply(HttpListenerContext c, int status, object body)
        {
            var bytes = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(body));
            c.Response.StatusCode = status;
            c.Response.ContentType = "application/json; charset=utf-8";
            c.Response.ContentLength64 = bytes.Length;
            c.Response.OutputStream.Write(bytes, 0, bytes.Length);
            c.Response.Close();
        }
    }
}
