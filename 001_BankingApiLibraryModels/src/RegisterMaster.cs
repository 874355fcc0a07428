/*
 * Holds one stored registration: a long RegisterId, the AGGRID, CORPID, USERID, URN and STATUS
 * strings, a CreatedDate and an IsActive flag.
 */
using System;
using System.Runtime.InteropServices;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RegisterMaster
    {
        public long RegisterId { get; set; }
        public string AGGRID { get; set; }
        public string CORPID { get; set; }
        public string USERID { get; set; }
        public string URN { get; set; }
        public string STATUS { get; set; }
        /// <summary>
        /// When unset, CreatedDate is default(DateTime) and IsActive is false.
        /// </summary>
        public DateTime CreatedDate { get; set; }
        public bool IsActive { get; set; }
    }
}
