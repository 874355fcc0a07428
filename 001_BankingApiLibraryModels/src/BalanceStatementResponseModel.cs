/*
 * Holds a balance or statement reply. It has identifier strings, Response and MESSAGE text, a DATE
 * kept as a string, EFFECTIVEBAL as a double and an array of ModelRecord entries.
 */
using System.Runtime.InteropServices;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class BalanceStatementResponseModel
    {
        public string AGGR_ID { get; set; }
        public string CORP_ID { get; set; }
        public string USER_ID { get; set; }
        public string URN { get; set; }
        public string Response { get; set; }
        public string ACCOUNTNO { get; set; }
        public string DATE { get; set; }
        public double EFFECTIVEBAL { get; set; }
        public string CURRENCY { get; set; }
        public string MESSAGE { get; set; }
        /// <summary>
        /// Null until assigned, since nothing in this class creates an empty array.
        /// </summary>
        public ModelRecord[] Record { get; set; }
    }
}
