/*
 * Defines a general reply wrapper and the TransactionMaster record declared alongside it.
 */
using System;
using System.Runtime.InteropServices;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class ResponseModel
    {
        /// <summary>
        /// A bool, unlike the string status fields of the other reply models. It defaults to false.
        /// </summary>
        public bool Status { get; set; }
        public string RESPONSECODE { get; set; }
        public string Message { get; set; }
        public string RESPONSE { get; set; }
        /// <summary>
        /// Typed as object so any payload fits, and through the AutoDual interface COM clients see
        /// it as a VARIANT.
        /// </summary>
        public object Data { get; set; }
    }

    /// <summary>
    /// Has every field name of CallBackModel except CORPID, USERID and STATUS, and adds a long
    /// TransactionId and a CreatedDate.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class TransactionMaster
    {
        public long TransactionId { get; set; }
        public string AGGRID { get; set; }
        public string AGGRNAME { get; set; }
        public string URN { get; set; }
        public string UNIQUEID { get; set; }
        public string REQUESTID { get; set; }
        public string TXNSTATUS { get; set; }
        public string UTRNUMBER { get; set; }
        public string CORP_ID { get; set; }
        public string USER_ID { get; set; }
        public DateTime CreatedDate { get; set; }
    }

    
}
