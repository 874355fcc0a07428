// Stands in for the bank gateway server that 001's BankingApiLibrary (BankingApi.cs) calls:
// registrations, accounts with balances, OTPs, payments with UTR numbers, statuses,
// callbacks, balances and statements, held in memory and computed from the requests.
// CheckBankLicenses stands in for the licence server: it always refuses (false).
// Accounts come from the setting bank.accounts=ACCOUNTNO:BALANCE,...; the OTP that the
// bank would send by SMS is printed on the console (and given by SentOtp).
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.Linq;
using System.Net;

namespace Stubs
{
    public class BankGateway : IService
    {
        const string AggrId = "AGGR0001", AggrName = "BANKGATEWAYSTUB", DayFormat = "dd-MM-yyyy";

        class Registration { public long Id; public string Corp, User, Urn, Status; public DateTime Created; public bool Active; }
        class Payment { public long Id; public string Corp, User, Urn, UniqueId, ReqId, Utr; public DateTime Created; }
        class Entry { public DateTime Date; public double Amount, Balance; public string Remarks, Id, Type; }
        class Account { public double Balance; public List<Entry> Entries = new List<Entry>(); }

        readonly Dictionary<string, Registration> registrations = new Dictionary<string, Registration>();
        readonly Dictionary<string, Account> accounts = new Dictionary<string, Account>();
        readonly Dictionary<string, string> otps = new Dictionary<string, string>();     // UNIQUEID -> USERID|OTP
        readonly Dictionary<string, Payment> payments = new Dictionary<string, Payment>(); // UNIQUEID ->
        readonly Random random = new Random();
        long sequence;

        public BankGateway(string accountList)
        {
            foreach (var a in (accountList ?? "").Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries))
            {
                var p = a.Split(':');
                accounts[p[0]] = new Account { Balance = double.Parse(p[1], CultureInfo.InvariantCulture) };
            }
        }

        public string SentOtp(string uniqueId) => otps.TryGetValue(uniqueId, out var o) ? o.Split('|')[1] : null;

        public void Handle(HttpListenerContext c, string path)
        {
            var f = Program.Form(c);
            object reply;
            switch (path)
            {
                case "CheckBankLicenses": Need(f, "DongelId", "URN"); reply = false; break;
                case "NewRegister": reply = NewRegister(f); break;
                case "RegisterStatus": reply = RegisterStatus(f); break;
                case "DeRegister": reply = DeRegister(f); break;
                case "UpdateRegister": reply = registrations.TryGetValue(f["userId"] ?? "", out var r) ? Master(r) : null; break;
                case "CibOtp": reply = Otp(f); break;
                case "Transaction": reply = Pay(f); break;
                case "TransactionStatus": reply = PaymentStatus(f); break;
                case "UpdateTransaction": reply = payments.Values.Where(p => p.ReqId == f["reqId"]).Select(Master).FirstOrDefault(); break;
                case "BalanceInquiry": reply = Statement(f, false); break;
                case "BankStatement": reply = Statement(f, true); break;
                case "GetDemo": reply = Demo(); break;
                default: Program.Reply(c, 404, "No HTTP resource was found that matches the request URI."); return;
            }
            Program.Reply(c, 200, reply);
        }

        static void Need(NameValueCollection f, params string[] names)
        {
            foreach (var n in names)
                if (string.IsNullOrWhiteSpace(f[n])) throw new ArgumentException("The " + n + " field is required.");
        }

        // the active registration that CORPID, USERID and URN name, else null
        Registration User(NameValueCollection f)
        {
            Need(f, "CORPID", "USERID", "URN");
            return registrations.TryGetValue(f["USERID"], out var r) && r.Active && r.Corp == f["CORPID"] && r.Urn == f["URN"] ? r : null;
        }

        object Registered(NameValueCollection f, string response, string message) => new
        {
            AGGR_ID = AggrId, AGGR_NAME = AggrName, CORP_ID = f["CORPID"], USER_ID = f["USERID"], URN = f["URN"], Response = response, Message = message
        };

        object NewRegister(NameValueCollection f)
        {
            Need(f, "CORPID", "USERID", "URN");
            if (registrations.TryGetValue(f["USERID"], out var old) && old.Active)
                return Registered(f, "FAILURE", "User already registered");
            registrations[f["USERID"]] = new Registration
            {
                Id = ++sequence, Corp = f["CORPID"], User = f["USERID"], Urn = f["URN"], Status = "Registered", Created = DateTime.Now, Active = true
            };
            return Registered(f, "SUCCESS", "Registration successful");
        }

        object RegisterStatus(NameValueCollection f)
        {
            Need(f, "CORPID", "USERID", "URN");
            registrations.TryGetValue(f["USERID"], out var r);
            if (r == null || r.Corp != f["CORPID"] || r.Urn != f["URN"])
                return new { Status = "Not registered", Response = "FAILURE", ResponseCode = "1" };
            return new { Status = r.Status, Response = "SUCCESS", ResponseCode = "0" };
        }

        object DeRegister(NameValueCollection f)
        {
            var r = User(f);
            if (r == null) return Registered(f, "FAILURE", "User not registered");
            r.Active = false;
            r.Status = "Deregistered";
            return Registered(f, "SUCCESS", "Deregistration successful");
        }

        static object Master(Registration r) => new
        {
            RegisterId = r.Id, AGGRID = AggrId, CORPID = r.Corp, USERID = r.User, URN = r.Urn, STATUS = r.Status, CreatedDate = r.Created, IsActive = r.Active
        };

        object Otp(NameValueCollection f)
        {
            var r = User(f);
            Need(f, "UNIQUEID");
            if (r == null) return new { Status = false, RESPONSECODE = "1", Message = "User not registered", RESPONSE = "FAILURE" };
            if (payments.ContainsKey(f["UNIQUEID"])) return new { Status = false, RESPONSECODE = "1", Message = "Duplicate UNIQUEID", RESPONSE = "FAILURE" };
            var otp = random.Next(0, 1000000).ToString("D6");
            otps[f["UNIQUEID"]] = r.User + "|" + otp;
            Console.WriteLine("SMS to " + r.User + ": OTP " + otp + " for " + f["UNIQUEID"]);
            return new { Status = true, RESPONSECODE = "0", Message = "OTP sent to the registered mobile number", RESPONSE = "SUCCESS", Data = new { UNIQUEID = f["UNIQUEID"] } };
        }

        object Paid(NameValueCollection f, string status, string message, Payment p = null) => new
        {
            URN = f["URN"], UNIQUEID = f["UNIQUEID"], REQID = p?.ReqId, STATUS = status, RESPONSE = status, MESSAGE = message, UTRNUMBER = p?.Utr
        };

        object Pay(NameValueCollection f)
        {
            var r = User(f);
            Need(f, "UNIQUEID", "DEBITACC", "CREDITACC", "AMOUNT", "OTP");
            if (!double.TryParse(f["AMOUNT"], NumberStyles.Float, CultureInfo.InvariantCulture, out var amount) || amount <= 0)
                throw new ArgumentException("The AMOUNT field is not a valid amount.");
            var id = f["UNIQUEID"];
            if (r == null) return Paid(f, "FAILURE", "User not registered");
            if (payments.ContainsKey(id)) return Paid(f, "FAILURE", "Duplicate UNIQUEID");
            if (!otps.TryGetValue(id, out var otp) || otp != r.User + "|" + f["OTP"]) return Paid(f, "FAILURE", "Invalid OTP");
            if (!accounts.TryGetValue(f["DEBITACC"], out var debit)) return Paid(f, "FAILURE", "Invalid debit account");
            if (debit.Balance < amount) return Paid(f, "FAILURE", "Insufficient balance");
            otps.Remove(id);
            var p = new Payment { Id = ++sequence, Corp = r.Corp, User = r.User, Urn = r.Urn, UniqueId = id, Created = DateTime.Now };
            p.ReqId = "REQ" + p.Id.ToString("D8");
            p.Utr = "UTR" + p.Created.ToString("yyMMdd") + p.Id.ToString("D6");
            payments[id] = p;
            var remarks = (f["TXNTYPE"] + "/" + p.Utr + "/" + f["PAYEENAME"] + "/" + f["REMARKS"]).Trim('/');
            Post(debit, -amount, remarks, p);
            if (accounts.TryGetValue(f["CREDITACC"], out var credit) && credit != debit) Post(credit, amount, remarks, p);
            return Paid(f, "SUCCESS", "Transaction Successful", p);
        }

        static void Post(Account a, double amount, string remarks, Payment p)
        {
            a.Balance += amount;
            a.Entries.Add(new Entry { Date = p.Created, Amount = Math.Abs(amount), Balance = a.Balance, Remarks = remarks, Id = p.Utr, Type = amount < 0 ? "DR" : "CR" });
        }

        object PaymentStatus(NameValueCollection f)
        {
            var r = User(f);
            Need(f, "UNIQUEID");
            if (r == null) return Paid(f, "FAILURE", "User not registered");
            if (!payments.TryGetValue(f["UNIQUEID"], out var p) || p.User != r.User) return Paid(f, "FAILURE", "No transaction for this UNIQUEID");
            return Paid(f, "SUCCESS", "Transaction Successful", p);
        }

        static object Master(Payment p) => new
        {
            TransactionId = p.Id, AGGRID = AggrId, AGGRNAME = AggrName, URN = p.Urn, UNIQUEID = p.UniqueId, REQUESTID = p.ReqId,
            TXNSTATUS = "SUCCESS", UTRNUMBER = p.Utr, CORP_ID = p.Corp, USER_ID = p.User, CreatedDate = p.Created
        };

        // the balance (and with records, the statement between FROMDATE and TODATE) of ACCOUNTNO
        object Statement(NameValueCollection f, bool records)
        {
            var r = User(f);
            Need(f, "ACCOUNTNO");
            DateTime from = DateTime.MinValue, to = DateTime.MaxValue;
            if (records)
            {
                Need(f, "FROMDATE", "TODATE");
                if (!DateTime.TryParseExact(f["FROMDATE"], "MM/dd/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, out from)
                    || !DateTime.TryParseExact(f["TODATE"], "MM/dd/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, out to))
                    throw new ArgumentException("FROMDATE and TODATE must be MM/dd/yyyy.");
            }
            var message = r == null ? "User not registered" : !accounts.ContainsKey(f["ACCOUNTNO"]) ? "Invalid account number"
                : from > to ? "FROMDATE is after TODATE" : null;
            return Balance(f["ACCOUNTNO"], f["CORPID"], f["USERID"], f["URN"], message, records ? from : (DateTime?)null, to);
        }

        object Balance(string accountNo, string corp, string user, string urn, string failure, DateTime? from, DateTime to)
        {
            var a = failure == null ? accounts[accountNo] : null;
            return new
            {
                AGGR_ID = AggrId, CORP_ID = corp, USER_ID = user, URN = urn, Response = failure == null ? "SUCCESS" : "FAILURE", ACCOUNTNO = accountNo,
                DATE = DateTime.Now.ToString(DayFormat + " HH:mm:ss"), EFFECTIVEBAL = a?.Balance ?? 0, CURRENCY = "INR", MESSAGE = failure ?? "Success",
                Record = a == null || from == null ? null : a.Entries.Where(e => e.Date.Date >= from && e.Date.Date <= to).Select(e => new
                {
                    ValueDate = e.Date.ToString(DayFormat), Amount = e.Amount, CHEQUENO = "", TXNDATE = e.Date.ToString(DayFormat + " HH:mm:ss"),
                    REMARKS = e.Remarks, TRANSACTIONID = e.Id, TYPE = e.Type, BALANCE = e.Balance
                }).ToArray()
            };
        }

        // the whole statement of the first account the gateway holds
        object Demo()
        {
            var first = accounts.Keys.FirstOrDefault();
            return Balance(first, null, null, null, first == null ? "No account" : null, DateTime.MinValue, DateTime.MaxValue);
        }
    }
}
