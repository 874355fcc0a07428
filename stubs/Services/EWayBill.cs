// Stands in for the e-way bill service that 005's eWayBillOnline (eWayBillOnline.vb) calls.
// Its CheckLicenses is a licence server: it always refuses (false). Every other call of the
// service runs behind that check (GenerateAuthToken), so the stand-in serves nothing more.
using System;
using System.Net;

namespace Stubs
{
    public class EWayBill : IService
    {
        public void Handle(HttpListenerContext c, string path)
        {
            if (!path.Equals("CheckLicenses", StringComparison.OrdinalIgnoreCase))
            {
                Program.Reply(c, 404, "No HTTP resource was found that matches the request URI.");
                return;
            }
            var f = Program.Form(c);
            foreach (var n in new[] { "GSTIN", "DongelId" })
                if (f[n] == null) throw new ArgumentException("The " + n + " field is required.");
            Program.Reply(c, 200, false);
        }
    }
}
