/*
 * Holds a registration status reply as three strings, Status, Response and ResponseCode, so a code
 * keeps any leading zeros.
 */
using System.Runtime.InteropServices;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RegisterStatusResponseModel
    {
        public string Status { get; set; }
        public string Response { get; set; }
        public string ResponseCode { get; set; }
    }
}
