/*
 * Holds the string fields of a callback: aggregator, corporate and user identifiers, STATUS and
 * the transaction's UNIQUEID, REQUESTID, TXNSTATUS and UTRNUMBER.
 */
using System.Runtime.InteropServices;
using System.Web;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class CallBackModel
    {
        public string AGGRID { get; set; }
        public string AGGRNAME { get; set; }
        public string CORPID { get; set; }
        public string USERID { get; set; }
        public string URN { get; set; }
        public string STATUS { get; set; }
        public string UNIQUEID { get; set; }
        public string REQUESTID { get; set; }
        public string TXNSTATUS { get; set; }
        public string UTRNUMBER { get; set; }
        /// <summary>
        /// CORP_ID and USER_ID are separate from CORPID and USERID, so setting one spelling leaves
        /// the other null.
        /// </summary>
        public string CORP_ID { get; set; }
        public string USER_ID { get; set; }
    }
}
