// Stands in for the database-settings service that 006's ClsCommon.ReadPHP asks
// (DbDetails.php?DBDet=MobileDB): answers, as plain text, the comma list the code splits
// (0 the database set asked for, 1 user, 2 password, 3 server, 4 mobile API link) for the
// MySQL/MariaDB server given by the settings db.user, db.password, db.server and db.api.
using System;
using System.Net;
using System.Text;

namespace Stubs
{
    public class DbSettings : IService
    {
        readonly string user, password, server, api;

        public DbSettings(string user, string password, string server, string api)
        {
            this.user = user ?? "sync";
            this.password = password ?? "sync";
            this.server = server ?? "127.0.0.1";
            this.api = api ?? "http://127.0.0.1/";
        }

        public void Handle(HttpListenerContext c, string path)
        {
            var set = c.Request.QueryString["DBDet"];
            if (!path.Equals("DbDetails.php", StringComparison.OrdinalIgnoreCase) || set != "MobileDB")
            {
                Program.Reply(c, 404, "No database settings for " + path + " " + set);
                return;
            }
            var bytes = Encoding.UTF8.GetBytes(string.Join(",", set, user, password, server, api));
            c.Response.ContentType = "text/plain; charset=utf-8";
            c.Response.ContentLength64 = bytes.Length;
            c.Response.OutputStream.Write(bytes, 0, bytes.Length);
            c.Response.Close();
        }
    }
}
