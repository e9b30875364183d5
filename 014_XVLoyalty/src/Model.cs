/*
 * Plain property bags that Newtonsoft.Json turns to and from the loyalty service's JSON. Service
 * serializes RequestAPI as the POST body, the Tender dialog reads replies into Response, and
 * RequestParam supplies the credentials that Service puts into every query string. No attributes
 * rename anything, so each property name is the JSON key exactly as written, including its case.
 */
namespace XVLoyalty
{
    class Model
    {
        public Model()
        {

        }
    }

    public class Status
    {

        /// <summary>
        /// The dialogs compare this as a string against "200"; any other value counts as a failure,
        /// and message is shown to the cashier.
        /// </summary>
        public string code { get; set; }
        public string message { get; set; }
        public bool success { get; set; }
    }

    public class Customer
    {
        public string mobile { get; set; }
        public string cardNo { get; set; }
        public string pin { get; set; }
        public string name { get; set; }
        public string vpa { get; set; }
    }



    public class Response
    {
        public Status status { get; set; }
        public Customer customer { get; set; }
        public string billId { get; set; }
        /// <summary>
        /// The Tender dialog shows this without formatting, and after acceptance its displayed text
        /// becomes the amount handed back in the result.
        /// </summary>
        public double amount { get; set; }
        public double totalBalance { get; set; }
        public string machineName { get; set; }
        public string operatorName { get; set; }

    }

    public class RequestAPI
    {
        public Customer customer { get; set; }
        public string billId { get; set; }
        public double amount { get; set; }
        public string machineName { get; set; }
        public string operatorName { get; set; }
        public string otp { get; set; }
    }


    public class RequestParam
    {
        public string serviceUserId { get; set; }
        public string passCode { get; set; }
        public string rootOrderNo { get; set; }
    }

    public class Clientdet
    {
        public string machineName { get; set; }
        public string operatorName { get; set; }
    }
    public class Request
    {
        public string ProductName { get; set; }
        public string IntegrationType { get; set; }
        public string TxnType { get; set; }
        public string TxnId { get; set; }
        public string Pos_ref_no { get; set; }
        public string billId { get; set; }
        public string TxnTypeNo { get; set; }
        public string TxnMode { get; set; }
        public string Amount { get; set; }
        public string Trans_time { get; set; }
        public string TransactionMode { get; set; }
        public string TransactionType { get; set; }
        public string RefundId { get; set; }
        public bool isClientOffline { get; set; }
        public bool isTouchDevice { get; set; }
        public Customer customer { get; set; }
        public Clientdet clientdet { get; set; }
    }







}
