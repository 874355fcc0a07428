/*
 * Carries the CORPID, USERID, URN and UNIQUEID strings of an OTP request to COM callers through an
 * AutoDual class interface.
 */
using System.Runtime.InteropServices;

namespace BankingApiLibrary.Models
{
   [ClassInterface(ClassInterfaceType.AutoDual)]
   public class CIBOtpModel
    {
        public string CORPID { get; set; }
        public string USERID { get; set; }
        public string URN { get; set; }
        public string UNIQUEID { get; set; }
    }
}
