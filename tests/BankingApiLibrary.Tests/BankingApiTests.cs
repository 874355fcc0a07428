using System;
using System.Configuration;
using System.Globalization;
using System.Linq;
using System.Net;
using System.Threading;
using BankingApiLibrary;
using BankingApiLibrary.Models;
using Stubs;
using Xunit;

namespace BankingApiLibrary.Tests
{
    // starts the bank gateway stand-in at the address the setting BankApiBaseUrl names
    public class GatewayFixture : IDisposable
    {
        /// <summary>
        /// The library reads the same BankApiBaseUrl setting, so only the port is taken from it.
        /// The seed string opens account 111 with 1000, 222 with 0, 333 with 50 and 444 with 75.
        /// BalanceFetch expects 75 from these, and the insufficient-balance case pays 51 out of 50.
        /// </summary>
        public GatewayFixture() => Program.Start(new Uri(ConfigurationManager.AppSettings["BankApiBaseUrl"]).Port, "bank.accounts=111:1000,222:0,333:50,444:75");
        public void Dispose() => Program.Stop();
    }

    /// <summary>
    /// xUnit builds a single GatewayFixture and shares it across every test of this class.
    /// </summary>
    public class BankingApiTests : IClassFixture<GatewayFixture>
    {
        /// <summary>
        /// xUnit creates a new test-class instance for each test, so these clients are not shared
        /// between tests.
        /// </summary>
        readonly Register register = new Register();
        readonly Transaction transaction = new Transaction();

        /// <summary>
        /// Format "N" gives 32 hex digits with no hyphens, so every call yields a user the gateway
        /// has not seen before.
        /// </summary>
        static RegisterModel NewUser() => new RegisterModel { CORPID = "CORP1", USERID = "U" + Guid.NewGuid().ToString("N"), URN = "URN1" };

        /// <summary>
        /// Registers the user before handing it back; the registration response is ignored, and
        /// tests that need it check it themselves.
        /// </summary>
        RegisterModel Registered()
        {
            var user = NewUser();
            register.NewRegister(user);
            return user;
        }

        /// <summary>
        /// By default the payment debits 111, which starts at 1000, and it always credits 222. The
        /// UNIQUEID is requested anew for each payment, and OTP stays unset until Pay or the test
        /// fills it in.
        /// </summary>
        TransactionModel Payment(RegisterModel user, string debit = "111", double amount = 100) => new TransactionModel
        {
            CORPID = user.CORPID, USERID = user.USERID, URN = user.URN, UNIQUEID = transaction.GetUniqueId(), DEBITACC = debit, CREDITACC = "222",
            IFSC = "BANK0000001", AMOUNT = amount, CURRENCY = "INR", TXNTYPE = "TPA", PAYEENAME = "Payee", REMARKS = "bill 7", CUSTOMERINDUCED = "N"
        };

        // asks for the OTP, reads it from the gateway's "SMS" and pays
        TransactionResponseModel Pay(TransactionModel payment)
        {
            // This order is required, because the gateway records an OTP only once GenerateOTP has
            // been called for this UNIQUEID.
            transaction.GenerateOTP(payment);
            payment.OTP = SentOtp(payment);
            return transaction.MakeTransaction(payment);
        }

        /// <summary>
        /// OTPs are looked up by UNIQUEID, so each new Payment needs its own GenerateOTP before
        /// this lookup is made.
        /// </summary>
        static string SentOtp(TransactionModel payment) => ((BankGateway)Program.Services["bank"]).SentOtp(payment.UNIQUEID);

        double Balance(RegisterModel user, string account) =>
            transaction.BalanceFetch(new BalanceInqueryModel { CORPID = user.CORPID, USERID = user.USERID, URN = user.URN, ACCOUNTNO = account }).EFFECTIVEBAL;

        [Fact]
        public void CheckLicensesIsRefused() =>
            Assert.False(register.CheckLicenses(new BankingLicenseModel { DongelId = "42", URN = "URN1" }));

        [Fact]
        public void NewRegisterOnceOnly()
        {
            var user = NewUser();
            var first = register.NewRegister(user);
            Assert.Equal(new[] { "SUCCESS", user.USERID }, new[] { first.Response, first.USER_ID });
            // Registering the same CORPID/USERID/URN a second time must fail.
            Assert.Equal("FAILURE", register.NewRegister(user).Response);
        }

        [Fact]
        public void RegisterStatus()
        {
            Assert.Equal("Registered", register.RegisterStatus(Registered()).Status);
            // For a user who never registered, the answer is a FAILURE response rather than a
            // status.
            Assert.Equal("FAILURE", register.RegisterStatus(NewUser()).Response);
        }

        [Fact]
        public void RegisterCallBack()
        {
            var user = Registered();
            var master = register.RegisterCallBack(user.USERID);
            Assert.True(master.IsActive);
            Assert.Equal("Registered", master.STATUS);
            // An unknown user id gives null instead of a record.
            Assert.Null(register.RegisterCallBack("nobody"));
        }

        [Fact]
        public void DeRegisterEndsTheRegistration()
        {
            var user = Registered();
            Assert.Equal("SUCCESS", register.DeRegister(user).Response);
            Assert.Equal("Deregistered", register.RegisterStatus(user).Status);
            // Once deregistered, the user can no longer get an OTP.
            Assert.False(transaction.GenerateOTP(Payment(user)).Status);
        }

        [Fact]
        public void GenerateOTPForRegisteredUsersOnly()
        {
            Assert.True(transaction.GenerateOTP(Payment(Registered())).Status);
            // The same payment shape for an unregistered user is refused.
            Assert.Equal("FAILURE", transaction.GenerateOTP(Payment(NewUser())).RESPONSE);
        }

        [Fact]
        public void MakeTransactionMovesMoneyWithTheRightOtpOnly()
        {
            var user = Registered();
            double debit = Balance(user, "111"), credit = Balance(user, "222");
            var wrong = Payment(user);
            transaction.GenerateOTP(wrong);
            // The wrong OTP "1" is set after GenerateOTP, so this tests the OTP check itself and
            // not a missing OTP.
            wrong.OTP = "1";
            Assert.Equal("Invalid OTP", transaction.MakeTransaction(wrong).MESSAGE);
            var paid = Pay(Payment(user, amount: 12.5));
            Assert.Equal("SUCCESS", paid.STATUS);
            Assert.False(string.IsNullOrEmpty(paid.UTRNUMBER));
            // Worked example: 12.5 moves from 111 to 222, so if 111 stood at 1000 and 222 at 0,
            // they now read 987.5 and 12.5.
            Assert.Equal(new[] { debit - 12.5, credit + 12.5 }, new[] { Balance(user, "111"), Balance(user, "222") });
            // Account 333 holds 50, so a payment of 51 is refused.
            Assert.Equal("Insufficient balance", Pay(Payment(user, "333", 51)).MESSAGE);
            // an OTP that begins with 0 is sent as the bank gave it
            TransactionModel zero = null;
            // Up to 500 fresh payments get OTPs until the recorded one starts with "0". On the
            // first pass zero is null, so an OTP is always requested. If none starts with "0",
            // zero keeps the last payment and the assertion below fails.
            for (int i = 0; i < 500 && (zero == null || !SentOtp(zero).StartsWith("0")); i++)
                transaction.GenerateOTP(zero = Payment(user));
            zero.OTP = SentOtp(zero);
            Assert.StartsWith("0", zero.OTP);
            // The payment must succeed with the string OTP as recorded, leading zero included.
            Assert.Equal("SUCCESS", transaction.MakeTransaction(zero).STATUS);
        }

        [Fact]
        public void TransactionStatusAndCallBack()
        {
            var user = Registered();
            var payment = Payment(user);
            var paid = Pay(payment);
            // Status lookup by the payment returns the UTR that the payment reported.
            Assert.Equal(paid.UTRNUMBER, transaction.TransactionStatus(payment).UTRNUMBER);
            var master = transaction.TransactionCallBack(paid.REQID);
            Assert.Equal(new[] { payment.UNIQUEID, paid.UTRNUMBER }, new[] { master.UNIQUEID, master.UTRNUMBER });
            // An unknown REQID gives null.
            Assert.Null(transaction.TransactionCallBack("REQ-unknown"));
        }

        /// <summary>
        /// Account 444 was seeded with 75 and no test moves money through it.
        /// </summary>
        [Fact]
        public void BalanceFetch() => Assert.Equal(75, Balance(Registered(), "444"));

        [Fact]
        public void BankStatementHoldsTheRecordsBetweenTheDates()
        {
            var user = Registered();
            var paid = Pay(Payment(user, amount: 3));
            BalanceStatementResponseModel Statement(DateTime from, DateTime to) => transaction.BankStatement(new BankStatementModel
            {
                CORPID = user.CORPID, USERID = user.USERID, URN = user.URN, ACCOUNTNO = "111", FROMDATE = from, TODATE = to
            });
            // Single requires exactly one record carrying this payment's UTR in today's statement.
            var today = Statement(DateTime.Today, DateTime.Today).Record.Single(r => r.TRANSACTIONID == paid.UTRNUMBER);
            Assert.Equal(new object[] { "DR", 3.0 }, new object[] { today.TYPE, today.Amount });
            // A range that ends yesterday must not contain today's payment.
            Assert.Empty(Statement(DateTime.Today.AddDays(-9), DateTime.Today.AddDays(-1)).Record);
            // the dates keep their MM/dd/yyyy form where the culture writes dates with dots
            var culture = Thread.CurrentThread.CurrentCulture;
            // de-DE writes dates with dots; the finally block restores the thread's culture so
            // later tests on this thread are unaffected.
            Thread.CurrentThread.CurrentCulture = new CultureInfo("de-DE");
            try { Assert.Contains(Statement(DateTime.Today, DateTime.Today).Record, r => r.TRANSACTIONID == paid.UTRNUMBER); }
            finally { Thread.CurrentThread.CurrentCulture = culture; }
        }

        [Fact]
        public void Demo()
        {
            var demo = transaction.Demo();
            // Demo is expected to answer with success for account 111.
            Assert.Equal(new[] { "SUCCESS", "111" }, new[] { demo.Response, demo.ACCOUNTNO });
        }

        /// <summary>
        /// A request without USERID is rejected by the gateway, and the library surfaces this as a
        /// WebException instead of a response object.
        /// </summary>
        [Fact]
        public void ARequestTheGatewayRejectsThrows() =>
            Assert.Throws<WebException>(() => register.NewRegister(new RegisterModel { CORPID = "CORP1", URN = "URN1" }));
    }
}
