using System.IO;
using System.Linq;
using System.Net;
using System.Xml.Serialization;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Xunit;

namespace XVLoyalty.Tests
{
    // Against the loyalty service stand-in (XVLoyalty.config points at it) and the SQL stand-in.
    // The registration and tender dialogs are WPF, which Mono lacks: only the paths before them run.
    public class LoyaltyTests
    {
        const string Loyalty = "http://127.0.0.1:14340/";

        /// <summary>
        /// A GET downloads the reply, and any other method uploads the body serialized as JSON; the
        /// reply is parsed as JSON either way.
        /// </summary>
        static JToken Call(string method, string path, object body = null)
        {
            using (var web = new WebClient())
            {
                web.Headers[HttpRequestHeader.ContentType] = "application/json";
                return JToken.Parse(method == "GET" ? web.DownloadString(Loyalty + path) : web.UploadString(Loyalty + path, JsonConvert.SerializeObject(body)));
            }
        }

        static void Shop(string serviceUser)
        {
            // Clears the service configuration and replaces the default shop with one whose
            // licence number AB-12-CD later appears as rootOrderNo AB12CD, without hyphens.
            StandIn.Sql("RPOS7", "delete from addon_saas_config; delete from med_shop_mast where msm_default = 1; " +
                "insert into med_shop_mast (msm_default, msm_rad_lic_no) values (1, 'AB-12-CD')");
            // With null no service-user row is written, and the refusal test relies on that.
            if (serviceUser != null)
                StandIn.Sql("RPOS7", "insert into addon_saas_config values (724, @p0, 'pass-724')", serviceUser);
        }

        /// <summary>
        /// Builds the transaction JSON by concatenation, so the mobile is inserted as is, without
        /// escaping.
        /// </summary>
        static string Customer(string mobile) =>
            "{\"ProductName\":\"RPOS7\",\"IntegrationType\":\"1010\",\"TxnType\":\"customer\",\"customer\":{\"mobile\":\"" + mobile + "\"}}";

        [Fact]
        public void KnownCustomerIsReportedWithoutTheRegistrationDialog()
        {
            Shop("svc-user");
            Call("POST", "standin/customer", new { mobile = "9800000001" });
            var reply = JObject.Parse(new XVLoyaltyIntegration().PerformCustomerTrans(Customer("9800000001")));
            Assert.Equal(new[] { "success", "Transaction Completed succesfully" }, new[] { (string)reply["status"], (string)reply["message"] });
        }

        [Fact]
        public void ARefusalOfTheServiceIsAFailureWithItsMessage()
        {
            Shop(null);
            var reply = JObject.Parse(new XVLoyaltyIntegration().PerformCustomerTrans(Customer("9800000002")));
            Assert.Equal(new[] { "failure", "Invalid service user" }, new[] { (string)reply["status"], (string)reply["message"] });
        }

        [Fact]
        public void EachCallSendsTheShopsCredentialsFromTheDatabase()
        {
            Shop("svc-user");
            // Binds the static data layer to the RPOS7 catalog before FetchParamValues is called.
            XVLoyaltyIntegration.pd = new payConnectDatalayer.payConnectDatalayer("RPOS7");
            var service = new Service();
            var param = service.FetchParamValues(false);
            var request = new RequestAPI { customer = new Customer { mobile = "9800000003" }, billId = "B-1", otp = "1" };
            // Counting the requests already recorded lets Skip(before) keep only the five calls
            // made below.
            int before = Call("GET", "standin/received").Count();
            service.GetIsRegistered(param, "9800000003", true);
            service.GetVerifyOTP(param, "9800000003", "123456");
            service.PostIsRedeemable(param, request);
            service.PostRedeemAmt(param, request);
            service.PostCancelAmt(param, request);
            var sent = Call("GET", "standin/received").Skip(before)
                .Select(r => (string)r["method"] + " " + (string)r["path"] + "?" + (string)r["query"]).ToArray();
            // The user and passcode come from the addon_saas_config row, and rootOrderNo comes
            // from the licence number with its hyphens removed; the POST calls also carry skewCode
            // 724 from that row.
            const string shop = "serviceUserId=svc-user&passCode=pass-724&rootOrderNo=AB12CD";
            Assert.Equal(new[] {
                "GET loyalty/isRegistered?" + shop + "&mobile=9800000003&resend=1",
                "GET loyalty/verifyOTP?" + shop + "&mobile=9800000003&otp=123456",
                "POST loyalty/transactionStatus?" + shop + "&skewCode=724",
                "POST loyalty/redeem?" + shop + "&skewCode=724",
                "POST loyalty/cancel?" + shop + "&skewCode=724" }, sent);
        }

        [Fact]
        public void RepliesAreReadIntoTheModels()
        {
            Shop("svc-user");
            XVLoyaltyIntegration.pd = new payConnectDatalayer.payConnectDatalayer("RPOS7");
            var service = new Service();
            var param = service.FetchParamValues(false);
            var xml = new XmlSerializer(typeof(ResponseXML));
            var offer = (ResponseXML)xml.Deserialize(new StringReader(service.GetIsRegistered(param, "9800000004", false)));
            Assert.Equal(new[] { "200", "false", "9800000004" }, new[] { offer.Status.Code, offer.Status.Success, offer.Customer.MobileNumber });
            string otp = (string)Call("GET", "standin/sms?mobile=9800000004")["otp"];
            // Picks a code that cannot match the real OTP: 000000, unless that is the OTP, in
            // which case 111111; the service is expected to answer 400.
            Assert.Equal("400", ((ResponseXML)xml.Deserialize(new StringReader(service.GetVerifyOTP(param, "9800000004", "000000" == otp ? "111111" : "000000")))).Status.Code);
            Assert.Equal("true", ((ResponseXML)xml.Deserialize(new StringReader(service.GetVerifyOTP(param, "9800000004", otp)))).Status.Success);

            // Seeds a redemption of 150.5 on a balance of 900, and the returned requestId is
            // passed as the otp.
            string id = (string)Call("POST", "standin/redemption", new { mobile = "9800000004", amount = 150.5, balance = 900.0 })["requestId"];
            var request = new RequestAPI { customer = new Customer { mobile = "9800000004" }, billId = "B-7", otp = id };
            var status = JsonConvert.DeserializeObject<Response>(service.PostIsRedeemable(param, request).ToString());
            Assert.Equal(new object[] { "200", "B-7", "9800000004", 150.5, 900.0 }, new object[] { status.status.code, status.billId, status.customer.mobile, status.amount, status.totalBalance });
            var redeemed = JsonConvert.DeserializeObject<Response>(service.PostRedeemAmt(param, request).ToString());
            // After the redemption the balance is 900 − 150.5 = 749.5.
            Assert.Equal(new object[] { "200", 749.5 }, new object[] { redeemed.status.code, redeemed.totalBalance });
            // Cancelling the request that was just redeemed is expected to give status 409.
            Assert.Equal("409", JsonConvert.DeserializeObject<Response>(service.PostCancelAmt(param, request).ToString()).status.code);
        }
    }
}
