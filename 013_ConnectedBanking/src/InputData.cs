/*
 * Defines the COM-visible data holder that callers fill in and pass to selectOpr, which copies it
 * field by field into the BankIntegrations model.
 */
using System.Runtime.InteropServices;
namespace ConnectedBanking {
    [Guid("add113cb-9084-4b71-80aa-7ffa4a90fb59")]
    [ClassInterface(ClassInterfaceType.None)]
    public class InputData {

        public const string ClassId = "";
        public const string InterfaceId = "";
        public const string EventsId = "";

        /// <summary>
        /// These are public fields rather than properties. Unset strings stay null and unset ints
        /// stay 0, and both are copied onward as they are.
        /// </summary>
        public string BaseProduct;
        public int bankId;
        public int apitype;
        public string corpId;
        public string userId;
        public string requestTime;
        public string urn;
        public string aliasId;
        public string uniqueId;
        /// <summary>
        /// Counts, amounts and dates are carried as strings, while bankId, apitype, bankLedgercode
        /// and empId are ints.
        /// </summary>
        public string noOfTrans;
        public string totalTransAmount;
        public string bulkId;
        public string accountNo;
        public string fromDate;
        public string toDate;
        public string debitAcc;
        public string creditAcc;
        public string ifsc;
        public string amount;
        public string currency;
        public string txntype;
        public string payeeName;
        public string remarks;
        public string otp;
        public string customerInduced;
        public int bankLedgercode;
        public int empId;
        public string dbVersion;
        public string tracDBName;

    }
}
