/*
 * Carries a transfer request: debit and credit accounts, IFSC, an AMOUNT with CURRENCY and
 * TXNTYPE, and the OTP, payee, remark and CUSTOMERINDUCED text.
 */
using System.Runtime.InteropServices;
using System.Web;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class TransactionModel
    {
        public string CORPID { get; set; }
        public string USERID { get; set; }
        public string URN { get; set; }
        public string UNIQUEID { get; set; }
        public string DEBITACC { get; set; }
        public string CREDITACC { get; set; }
        public string IFSC { get; set; }
        /// <summary>
        /// The only field that is not a string. It is a double that is 0 when unset, so an absent
        /// amount and a zero amount look alike.
        /// </summary>
        public double AMOUNT { get; set; }
        public string CURRENCY { get; set; }
        public string TXNTYPE { get; set; }
        /// <summary>
        /// Shares the UNIQUEID name with CIBOtpModel, but nothing here links the two.
        /// </summary>
        public string OTP { get; set; }
        public string PAYEENAME { get; set; }
        public string REMARKS { get; set; }
        public string CUSTOMERINDUCED { get; set; }
    }
}
