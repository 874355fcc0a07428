/*
 * Holds a registration reply. It uses underscored names such as AGGR_ID, CORP_ID and USER_ID,
 * where RegisterModel uses CORPID and USERID, plus Response and Message text.
 */
using System.Runtime.InteropServices;

namespace BankingApiLibrary.Models
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class RegisterResponseModel
    {
        public string AGGR_ID { get; set; }
        public string AGGR_NAME { get; set; }
        public string CORP_ID { get; set; }
        public string USER_ID { get; set; }
        public string URN { get; set; }
        public string Response { get; set; }
        public string Message { get; set; }
    }
}
