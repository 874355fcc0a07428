/*
 * Calls a remote REST API for COM clients: Register handles licence checks and user registration,
 * and Transaction handles transfers, OTP requests, balance and statement queries. Each POST method
 * creates a WebClient, sets TLS 1.1/1.2 and a bearer header, and fills the client's QueryString
 * from the model. It posts that same collection as a form body, then reads the client's last
 * HttpWebResponse through the reflected field shared from BaseModel. Status 200 turns the JSON
 * body into the return type, any other status throws with the body as the message, and no response
 * returns false or null. The callback and demo methods instead GET a URL and deserialize the JSON
 * without a status check.
 */
using BankingApiLibrary.Models;
using Newtonsoft.Json;
using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Net;

namespace BankingApiLibrary
{
    /// <summary>
    /// AutoDual makes COM generate a dual class interface, so COM clients can call the public
    /// members by early or late binding.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class BaseModel
    {
        /// <summary>
        /// Read from the app config key BankApiBaseUrl when each instance is created, with a
        /// built-in root as the fallback. The GET methods append their path with no leading slash,
        /// so they depend on this value ending in '/'.
        /// </summary>
        protected string baseUrl = System.Configuration.ConfigurationManager.AppSettings["BankApiBaseUrl"] ?? @"https://www.bankgateway.example/api/";
        /// <summary>
        /// Sent as "Bearer " plus this value in the Authorization header of every request the
        /// subclasses make.
        /// </summary>
        protected string tokenValue = "YOUR_API_TOKEN";
        // WebClient's private field holding the last response: m_WebResponse in .NET Framework, _webResponse in Mono.
        protected static readonly System.Reflection.FieldInfo webResponseField =
            typeof(WebClient).GetField("m_WebResponse", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic) ??
            typeof(WebClient).GetField("_webResponse", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
    }

    /// <summary>
    /// Each method builds its own client and request, so nothing is shared between calls apart from
    /// the inherited fields and the process-wide TLS setting.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class Register : BaseModel
    {
        /// <summary>
        /// Returns the JSON boolean from the response body on status 200. It returns false only
        /// when no HttpWebResponse could be read back from the client.
        /// </summary>
        public bool CheckLicenses(BankingLicenseModel model)
        {
            try
            {
                string url = baseUrl + @"/CheckBankLicenses";
                WebClient client = new WebClient();

                // SecurityProtocol is a static, process-wide setting, so assigning it here also
                // changes every later connection in the AppDomain, not just this client.
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                client.Headers.Add("Authorization", "Bearer " + tokenValue);
                // These pairs are added to QueryString, which WebClient also appends to the
                // request URI, and the same collection is then passed to UploadValues as the form
                // body.
                client.QueryString.Add("DongelId", model.DongelId.ToString());
                client.QueryString.Add("URN", model.URN);
                // UploadValues sends the pairs as application/x-www-form-urlencoded data and
                // returns the raw response bytes, which are decoded as UTF-8 on the next line.
                var result = client.UploadValues(url, "POST", client.QueryString);
                var resultString = Encoding.UTF8.GetString(result);
                // WebClient does not expose the response it received, so the private field found
                // by BaseModel is read. The value is null when no HTTP response was stored.
                var response = webResponseField.GetValue(client) as HttpWebResponse;
                if (response != null)
                {
                    // WebClient throws a WebException for error statuses such as 4xx and 5xx, so
                    // the else branch runs only for other non-200 statuses, such as 204.
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        return JsonConvert.DeserializeObject<Boolean>(resultString);
                    }
                    else
                    {
                        // The body must be a JSON string. For example, the body "Bad URN", with
                        // its quotes, becomes the exception message Bad URN, and that exception is
                        // rethrown by the catch below.
                        throw new Exception(JsonConvert.DeserializeObject<string>(resultString));
                    }
                }
                else
                {
                    return false;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Sends a GET request to UpdateRegister with the user id appended to the query, and maps
        /// the JSON reply onto RegisterMaster. The using block disposes the client, and HTTP errors
        /// surface as a WebException.
        /// </summary>
        public RegisterMaster RegisterCallBack(string userId)
        {
            try
            {
                using (WebClient wc = new WebClient())
                {
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                    wc.Headers["Authorization"] = "Bearer " + tokenValue;
                    var endPoint = baseUrl + "UpdateRegister?userId=" + userId;
                    var json = wc.DownloadString(endPoint);
                    return JsonConvert.DeserializeObject<RegisterMaster>(json);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Same flow as CheckLicenses, but returns the deserialized RegisterResponseModel on status
        /// 200 and null when no response could be read.
        /// </summary>
        public RegisterResponseModel NewRegister(RegisterModel model)
        {
            try
            {
                string url = baseUrl + @"/NewRegister";
                WebClient client = new WebClient();
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                client.Headers.Add("Authorization", "Bearer " + tokenValue);
                client.QueryString.Add("CORPID", model.CORPID);
                client.QueryString.Add("USERID", model.USERID);
                client.QueryString.Add("URN", model.URN);
                // ALIASID is sent only when it has a value, so a null or empty alias leaves the
                // field out of both the URI and the body.
                if (!string.IsNullOrEmpty(model.ALIASID))
                    client.QueryString.Add("ALIASID", model.ALIASID);
                var result = client.UploadValues(url, "POST", client.QueryString);
                var resultString = Encoding.UTF8.GetString(result);
                var response = webResponseField.GetValue(client) as HttpWebResponse;
                if (response != null)
                {
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        return JsonConvert.DeserializeObject<RegisterResponseModel>(resultString);
                    }
                    else
                    {
                        throw new Exception(JsonConvert.DeserializeObject<string>(resultString));
                    }
                }
                else
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Same flow as NewRegister without ALIASID. With no try block, exceptions reach the caller
        /// directly, which matches the rethrowing catch in the other methods.
        /// </summary>
        public RegisterStatusResponseModel RegisterStatus(RegisterModel model)
        {
            string url = baseUrl + @"/RegisterStatus";
            WebClient client = new WebClient();
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
            client.Headers.Add("Authorization", "Bearer " + tokenValue);
            client.QueryString.Add("CORPID", model.CORPID);
            client.QueryString.Add("USERID", model.USERID);
            client.QueryString.Add("URN", model.URN);
            var result = client.UploadValues(url, "POST", client.QueryString);
            var resultString = Encoding.UTF8.GetString(result);
            var response = webResponseField.GetValue(client) as HttpWebResponse;
            if (response != null)
            {
                if (response.StatusCode == HttpStatusCode.OK)
                {
                    return JsonConvert.DeserializeObject<RegisterStatusResponseModel>(resultString);
                }
                else
                {
                    throw new Exception(JsonConvert.DeserializeObject<string>(resultString));
                }
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Sends the same three fields as RegisterStatus and reads the reply as a
        /// RegisterResponseModel, the same type NewRegister returns.
        /// </summary>
        public RegisterResponseModel DeRegister(RegisterModel model)
        {
            try
            {
                string url = baseUrl + @"/DeRegister";
                WebClient client = new WebClient();

                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                client.Headers.Add("Authorization", "Bearer " + tokenValue);
                client.QueryString.Add("CORPID", model.CORPID);
                client.QueryString.Add("USERID", model.USERID);
                client.QueryString.Add("URN", model.URN);
                var result = client.UploadValues(url, "POST", client.QueryString);
                var resultString = Encoding.UTF8.GetString(result);
                var response = webResponseField.GetValue(client) as HttpWebResponse;
                if (response != null)
                {
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        return JsonConvert.DeserializeObject<RegisterResponseModel>(resultString);
                    }
                    else
                    {
                        throw new Exception(JsonConvert.DeserializeObject<string>(resultString));
                    }
                }
                else
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }

    /// <summary>
    /// Builds the unique id a request carries, then posts transfers, status checks, OTP requests
    /// and balance or statement queries. Each call follows the same post-and-check flow as
    /// Register.
    /// </summary>
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class Transaction : BaseModel
    {
        /// <summary>
        /// A GUID's default text has 36 characters, including 4 hyphens. Removing the hyphens
        /// leaves 32 hex digits, the value that the other methods send as UNIQUEID.
        /// </summary>
        public string GetUniqueId()
        {
            return Guid.NewGuid().ToString().Replace("-", "");
        }

        /// <summary>
        /// Sends a GET request to UpdateTransaction for the given request id and maps the reply
        /// onto TransactionMaster, with no status check beyond the WebException that WebClient
        /// throws.
        /// </summary>
        public TransactionMaster TransactionCallBack(string reqId)
        {
            try
            {
                using (WebClient wc = new WebClient())
                {
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                    wc.Headers["Authorization"] = "Bearer " + tokenValue;
                    var endPoint = baseUrl + "UpdateTransaction?reqId=" + reqId;
                    var json = wc.DownloadString(endPoint);
                    return JsonConvert.DeserializeObject<TransactionMaster>(json);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Sends the full transfer as fourteen form fields, with the amount formatted as shown
        /// below, and returns the TransactionResponseModel on status 200.
        /// </summary>
        public TransactionResponseModel MakeTransaction(TransactionModel model)
        {
            try
            {
                string url = baseUrl + @"/Transaction";
                WebClient client = new WebClient();

                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                client.Headers.Add("Authorization", "Bearer " + tokenValue);
                client.QueryString.Add("CORPID", model.CORPID);
                client.QueryString.Add("USERID", model.USERID);
                client.QueryString.Add("URN", model.URN);
                client.QueryString.Add("UNIQUEID", model.UNIQUEID);
                client.QueryString.Add("DEBITACC", model.DEBITACC);
                client.QueryString.Add("CREDITACC", model.CREDITACC);
                client.QueryString.Add("IFSC", model.IFSC);
                // The invariant culture always writes '.' as the decimal separator. For example,
                // 1234.5 is sent as "1234.5" even on a machine whose culture writes "1234,5".
                client.QueryString.Add("AMOUNT", Convert.ToString(model.AMOUNT, System.Globalization.CultureInfo.InvariantCulture));
                client.QueryString.Add("CURRENCY", model.CURRENCY);
                client.QueryString.Add("TXNTYPE", model.TXNTYPE);
                client.QueryString.Add("OTP", model.OTP);
                client.QueryString.Add("PAYEENAME", model.PAYEENAME);
                client.QueryString.Add("REMARKS", model.REMARKS);
                client.QueryString.Add("CUSTOMERINDUCED", model.CUSTOMERINDUCED);
                var result = client.UploadValues(url, "POST", client.QueryString);
                var resultString = Encoding.UTF8.GetString(result);
                var response = webResponseField.GetValue(client) as HttpWebResponse;
                if (response != null)
                {
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        return JsonConvert.DeserializeObject<TransactionResponseModel>(resultString);
                    }
                    else
                    {
                        throw new Exception(JsonConvert.DeserializeObject<string>(resultString));
                    }
                }
                else
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Identifies the transfer by CORPID, USERID, URN and UNIQUEID only. The reply is read as
        /// the same TransactionResponseModel that MakeTransaction returns.
        /// </summary>
        public TransactionResponseModel TransactionStatus(TransactionModel model)
        {
            try
            {
                string url = baseUrl + @"/TransactionStatus";
                WebClient client = new WebClient();

                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                client.Headers.Add("Authorization", "Bearer " + tokenValue);
                client.QueryString.Add("CORPID", model.CORPID);
                client.QueryString.Add("USERID", model.USERID);
                client.QueryString.Add("URN", model.URN);
                client.QueryString.Add("UNIQUEID", model.UNIQUEID);

                var result = client.UploadValues(url, "POST", client.QueryString);
                var resultString = Encoding.UTF8.GetString(result);
                var response = webResponseField.GetValue(client) as HttpWebResponse;
                if (response != null)
                {
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        return JsonConvert.DeserializeObject<TransactionResponseModel>(resultString);
                    }
                    else
                    {
                        throw new Exception(JsonConvert.DeserializeObject<string>(resultString));
                    }
                }
                else
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Posts the same four identifying fields as TransactionStatus to the CibOtp endpoint and
        /// returns a plain ResponseModel.
        /// </summary>
        public ResponseModel GenerateOTP(TransactionModel model)
        {
            try
            {
                string url = baseUrl + @"/CibOtp";
                WebClient client = new WebClient();

                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                client.Headers.Add("Authorization", "Bearer " + tokenValue);
                client.QueryString.Add("CORPID", model.CORPID);
                client.QueryString.Add("USERID", model.USERID);
                client.QueryString.Add("URN", model.URN);
                client.QueryString.Add("UNIQUEID", model.UNIQUEID);

                var result = client.UploadValues(url, "POST", client.QueryString);
                var resultString = Encoding.UTF8.GetString(result);
                var response = webResponseField.GetValue(client) as HttpWebResponse;
                if (response != null)
                {
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        return JsonConvert.DeserializeObject<ResponseModel>(resultString);
                    }
                    else
                    {
                        throw new Exception(JsonConvert.DeserializeObject<string>(resultString));
                    }
                }
                else
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Adds ACCOUNTNO to the CORPID, USERID and URN fields. The reply shares
        /// BalanceStatementResponseModel with BankStatement and Demo.
        /// </summary>
        public BalanceStatementResponseModel BalanceFetch(BalanceInqueryModel model)
        {
            try
            {
                string url = baseUrl + @"/BalanceInquiry";
                WebClient client = new WebClient();
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                client.Headers.Add("Authorization", "Bearer " + tokenValue);
                client.QueryString.Add("CORPID", model.CORPID);
                client.QueryString.Add("USERID", model.USERID);
                client.QueryString.Add("URN", model.URN);
                client.QueryString.Add("ACCOUNTNO", model.ACCOUNTNO);

                var result = client.UploadValues(url, "POST", client.QueryString);
                var resultString = Encoding.UTF8.GetString(result);
                var response = webResponseField.GetValue(client) as HttpWebResponse;
                if (response != null)
                {
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        return JsonConvert.DeserializeObject<BalanceStatementResponseModel>(resultString);
                    }
                    else
                    {
                        throw new Exception(JsonConvert.DeserializeObject<string>(resultString));
                    }
                }
                else
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Same as BalanceFetch, plus the date range sent in the format set below.
        /// </summary>
        public BalanceStatementResponseModel BankStatement(BankStatementModel model)
        {
            try
            {
                string url = baseUrl + @"/BankStatement";
                WebClient client = new WebClient();
                ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                client.Headers.Add("Authorization", "Bearer " + tokenValue);
                client.QueryString.Add("CORPID", model.CORPID);
                client.QueryString.Add("USERID", model.USERID);
                client.QueryString.Add("URN", model.URN);
                client.QueryString.Add("ACCOUNTNO", model.ACCOUNTNO);
                // MM/dd/yyyy puts the two-digit month first, then the two-digit day and the
                // four-digit year. The invariant culture keeps '/' as the separator whatever the
                // machine's culture.
                client.QueryString.Add("FROMDATE", model.FROMDATE.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture));
                client.QueryString.Add("TODATE", model.TODATE.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture));

                var result = client.UploadValues(url, "POST", client.QueryString);
                var resultString = Encoding.UTF8.GetString(result);
                var response = webResponseField.GetValue(client) as HttpWebResponse;
                if (response != null)
                {
                    if (response.StatusCode == HttpStatusCode.OK)
                    {
                        return JsonConvert.DeserializeObject<BalanceStatementResponseModel>(resultString);
                    }
                    else
                    {
                        throw new Exception(JsonConvert.DeserializeObject<string>(resultString));
                    }
                }
                else
                {
                    return null;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Sends a GET request to GetDemo and reads the reply with the same model as BalanceFetch
        /// and BankStatement.
        /// </summary>
        public BalanceStatementResponseModel Demo()
        {
            try
            {
                using (WebClient wc = new WebClient())
                {
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls11 | SecurityProtocolType.Tls12;
                    wc.Headers["Authorization"] = "Bearer " + tokenValue;
                    var endPoint = baseUrl + "GetDemo";
                    var json = wc.DownloadString(endPoint);
                    return JsonConvert.DeserializeObject<BalanceStatementResponseModel>(json);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
    }
}
