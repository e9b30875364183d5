/*
 * Builds and sends every call to the loyalty service. Each public request method resolves a full
 * endpoint from XVLoyalty.config via GetURL and appends the serviceUserId, passCode and
 * rootOrderNo from a RequestParam, which FetchParamValues reads from the database. The OTP
 * endpoints use Get, which replies in XML, and the redemption endpoints use Post, which sends and
 * receives JSON. Failures become error bodies rather than exceptions: Get returns ErrorResXML,
 * Post returns ErrorResJSON, and GetURL returns an empty string.
 */
using Newtonsoft.Json.Linq;
using payConnectDatalayer;
using System;
using System.Configuration;
using System.IO;
using System.Net;
using System.Reflection;
using System.Text;
using System.Xml.Serialization;

namespace XVLoyalty
{
    class Service
    {
        public string GetIsRegistered(RequestParam requestParam, string mobileNumber, bool resend)
        {
            string url = GetURL("getIsRegistered");
            // Parameters are concatenated directly onto the configured URL, so the configured
            // value must already end where a query parameter can begin; resend true becomes
            // resend=1.
            return Get(url + "serviceUserId=" + requestParam.serviceUserId + "&passCode=" + requestParam.passCode +
                        "&rootOrderNo=" + requestParam.rootOrderNo + "&mobile=" + mobileNumber + "&resend=" + (resend ? "1" : "0"));
        }

        public string GetVerifyOTP(RequestParam requestParam, string mobileNumber, string otp)
        {
            string url = GetURL("getVerifyOTP");
            return Get(url + "serviceUserId=" + requestParam.serviceUserId + "&passCode=" + requestParam.passCode +
                        "&rootOrderNo=" + requestParam.rootOrderNo + "&mobile=" + mobileNumber + "&otp=" + otp);
        }

        public object PostIsRedeemable(RequestParam requestParam, RequestAPI request, string mobileNumber = "")
        {
            string url = GetURL("postGetTransactionStatus");
            // The whole RequestAPI, including otp, becomes the JSON body; skewCode=724 is the same
            // number FetchParamValues uses as addon_prod_code.
            string postData = Newtonsoft.Json.JsonConvert.SerializeObject(request);
            return Post(url + "serviceUserId=" + requestParam.serviceUserId + "&passCode=" + requestParam.passCode +
                        "&rootOrderNo=" + requestParam.rootOrderNo + "&skewCode=724", postData, "application/json", "POST");
        }

        public object PostRedeemAmt(RequestParam requestParam, RequestAPI request, string mobileNumber = "")
        {
            string url = GetURL("postRedeemAmtURL");
            string postData = Newtonsoft.Json.JsonConvert.SerializeObject(request);
            return Post(url + "serviceUserId=" + requestParam.serviceUserId + "&passCode=" + requestParam.passCode +
                        "&rootOrderNo=" + requestParam.rootOrderNo + "&skewCode=724", postData, "application/json", "POST");
        }

        public object PostCancelAmt(RequestParam requestParam, RequestAPI request, string mobileNumber = "")
        {
            string url = GetURL("postCancelAmtURL");
            string postData = Newtonsoft.Json.JsonConvert.SerializeObject(request);

            return Post(url + "serviceUserId=" + requestParam.serviceUserId + "&passCode=" + requestParam.passCode +
                        "&rootOrderNo=" + requestParam.rootOrderNo + "&skewCode=724", postData, "application/json", "POST");
        }





        /// <summary>
        /// All three lookups run inside one try, so if one throws, the fields after it stay null
        /// and the partly filled object is still returned.
        /// </summary>
        public RequestParam FetchParamValues(bool isClientOffline)
        {
            RequestParam requestParam = new RequestParam();
            try
            {

                requestParam.serviceUserId = XVLoyaltyIntegration.pd.getValueFromTbl("select TOP 1 addon_service_user_id from addon_saas_config where addon_prod_code = 724", XVLoyaltyIntegration.pd.baseDbName, isClientOffline);
                requestParam.passCode = XVLoyaltyIntegration.pd.getValueFromTbl("select TOP 1 addon_passcode from addon_saas_config where addon_prod_code = 724", XVLoyaltyIntegration.pd.baseDbName, isClientOffline);
                // Hyphens are removed, so a stored value of AB-12-34 is sent as AB1234.
                requestParam.rootOrderNo = XVLoyaltyIntegration.pd.getValueFromTbl("select MSM_RAD_LIC_NO from med_shop_mast where msm_default = 1", XVLoyaltyIntegration.pd.baseDbName, isClientOffline).Replace("-", "");
            }
            catch { }

            return requestParam;
        }

        /// <summary>
        /// Opens XVLoyalty.config from the executing assembly's folder and joins the alertURL
        /// setting with the setting named by request. A missing file or key throws inside the try
        /// and yields an empty string. Get or Post then cannot build a request from the bare query
        /// string and return their error body.
        /// </summary>
        private string GetURL(string request)
        {
            try
            {

                string dllPath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                ConfigurationFileMap fileMap = new ConfigurationFileMap(dllPath + @"\XVLoyalty.config");
                Configuration config = ConfigurationManager.OpenMappedMachineConfiguration(fileMap);

                string alertURL = config.AppSettings.Settings["alertURL"].Value;
                string addonURL = config.AppSettings.Settings[request].Value;

                return alertURL + addonURL;
            }
            catch { }

            return "";
        }

        /// <summary>
        /// Reads the whole reply body as text, decompressing gzip or deflate. Any exception,
        /// including the one GetResponse raises for a non-success HTTP status, becomes ErrorResXML
        /// carrying the exception message.
        /// </summary>
        private string Get(string uri)
        {
            var res = "";
            try
            {
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(uri);
                request.AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate;


                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                using (Stream stream = response.GetResponseStream())
                using (StreamReader reader = new StreamReader(stream))
                {
                    res = reader.ReadToEnd();
                }
            }
            catch (Exception ex)
            {
                return ErrorResXML(ex.Message);
            }
            return res;
        }

        /// <summary>
        /// Writes data as UTF-8 with a matching ContentLength, then returns the reply parsed by
        /// Newtonsoft.Json as an untyped object, which callers turn back into text with ToString.
        /// On any exception it returns the ErrorResJSON string instead.
        /// </summary>
        private object Post(string uri, string data, string contentType = "application/json", string method = "POST")
        {
            object res = "";
            try
            {
                byte[] dataBytes = UTF8Encoding.UTF8.GetBytes(data);

                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(uri);
                request.AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate;
                request.ContentLength = dataBytes.Length;
                request.ContentType = contentType;
                request.Method = method;

                using (Stream requestBody = request.GetRequestStream())
                {
                    requestBody.Write(dataBytes, 0, dataBytes.Length);
                }

                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                using (Stream stream = response.GetResponseStream())
                using (StreamReader reader = new StreamReader(stream))
                {
                    res = Newtonsoft.Json.JsonConvert.DeserializeObject<object>(reader.ReadToEnd());
                }
            }
            catch (Exception ex)
            {
                return ErrorResJSON(ex.Message);
            }

            return res;
        }

        /// <summary>
        /// Puts code, status and message at the top level, with code fixed at "400".
        /// </summary>
        public string ErrorResJSON(string message = "")
        {
            return new JObject
            {
                ["code"] = "400",
                ["status"] = "failure",
                ["message"] = message
            }.ToString();
        }
        public string ErrorResXML(string message = "")
        {
            // Mirrors the response/status layout that ResponseXML reads, with code 400 and success
            // false.
            return "<?xml version=\"1.0\" encoding=\"UTF - 8\" standalone=\"yes\"?><response><status><code>400</code><message>" + message + "</message><success>false</success></status></response>";
        }

        /// <summary>
        /// Logging errors are ignored so a broken log never interrupts a payment or registration
        /// step.
        /// </summary>
        public static void log(string msg)
        {
            try
            {
                new clsLogs("XVLoyalty").info(msg);
            }
            catch
            {
            }
        }



    }
}
