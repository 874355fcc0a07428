/*
 * Describes one statement line and is the element type of BalanceStatementResponseModel.Record.
 */
using System.Runtime.InteropServices;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class ModelRecord
    {
        /// <summary>
        /// Dates stay strings here, so their format is whatever the caller stores. Amount and
        /// BALANCE are doubles that default to 0.
        /// </summary>
        public string ValueDate { get; set; }
        public double Amount { get; set; }
        public string CHEQUENO { get; set; }
        public string TXNDATE { get; set; }
        public string REMARKS { get; set; }
        public string TRANSACTIONID { get; set; }
        public string TYPE { get; set; }
        public double BALANCE { get; set; }
    }
}
