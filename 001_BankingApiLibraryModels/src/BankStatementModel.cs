/*
 * Holds the inputs of a statement request: account and identifier strings plus a FROMDATE to
 * TODATE range.
 */
using System;
using System.Runtime.InteropServices;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class BankStatementModel
    {
        public string CORPID { get; set; }
        public string USERID { get; set; }
        public string ACCOUNTNO { get; set; }
        /// <summary>
        /// An unset date stays at default(DateTime), and nothing here checks that FROMDATE comes
        /// before TODATE.
        /// </summary>
        public DateTime FROMDATE { get; set; }
        public DateTime TODATE { get; set; }
        public string URN { get; set; }
    }
}
