/*
 * Holds one license entry: identifier strings, an EndDate and an IsActive flag.
 */
using System;
using System.Runtime.InteropServices;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class BankingLicenseModel
    {
        public string ColId { get; set; }
        public string DongelId { get; set; }
        public string URN { get; set; }
        public DateTime EndDate { get; set; }
        /// <summary>
        /// Kept apart from EndDate, since nothing in this class derives one from the other. It
        /// defaults to false.
        /// </summary>
        public bool IsActive { get; set; }
    }
}
