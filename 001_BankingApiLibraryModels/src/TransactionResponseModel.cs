/*
 * Holds a transfer reply entirely as strings: URN, UNIQUEID, REQID, STATUS, RESPONSE, MESSAGE and
 * UTRNUMBER.
 */
using System.Runtime.InteropServices;
using System.Web;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class TransactionResponseModel
    {
        public string URN { get; set; }
        public string UNIQUEID { get; set; }
        /// <summary>
        /// Named REQID here, while CallBackModel and TransactionMaster spell their field REQUESTID,
        /// so any mapping must pair the names explicitly.
        /// </summary>
        public string REQID { get; set; }
        public string STATUS { get; set; }
        public string RESPONSE { get; set; }
        public string MESSAGE { get; set; }
        public string UTRNUMBER { get; set; }
    }
}
