/*
 * Exposes a COM-visible entry point that takes a caller's InputData, copies it field by field into
 * the BankIntegrations model type, and calls that library's PerformTransaction through reflection.
 * The value it returns is turned into a string with ToString. Any exception along the way becomes
 * a JSON failure object with status, code and message, so callers get a string back rather than an
 * exception.
 */
using System;
using System.Runtime.InteropServices;
using System.Reflection;
using Newtonsoft.Json.Linq;

namespace ConnectedBanking {

    /// <summary>
    /// The fixed Guid gives COM clients a stable class identity, and ClassInterfaceType.None means
    /// no class interface is generated for it.
    /// </summary>
    [Guid("6aabbf45-3e19-4eb2-945f-5a78a20f80d8")]
    [ClassInterface(ClassInterfaceType.None)]
    public class ConnectedBankingClass {

        public const string ClassId = "";
        public const string InterfaceId = "";
        public const string EventsId = "";

        public ConnectedBankingClass() {
        }
        public string selectOpr(InputData data) {
            BankIntegrations.BankIntegrationsClass obj = null;
            var response = default(object);
            BankIntegrations.Model.InputData inputdata;
            try {
                obj = new BankIntegrations.BankIntegrationsClass();
                if (obj == null) {
                    response = new JObject(new JProperty("status", "failure"), new JProperty("code", "400"), new JProperty("message", new JObject(new JProperty("error", "ConnectedBanking : obj is nothing"))));
                } else {

                    inputdata = ConvertToID(data);  

                    object[] args = new object[] { inputdata };
                    // InvokeMember finds PerformTransaction by name at run time, so a rename or
                    // signature change in BankIntegrations shows up only as an exception here.
                    // Exceptions thrown inside that method reach the catch wrapped in
                    // TargetInvocationException, so the reported message is the wrapper's.
                    response = obj.GetType().InvokeMember("PerformTransaction", BindingFlags.InvokeMethod | BindingFlags.GetProperty | BindingFlags.GetField | BindingFlags.Instance | BindingFlags.Public, null, obj, args);
                    inputdata = (BankIntegrations.Model.InputData)args[0];
                }
                // If PerformTransaction returns null, this line throws, and the catch below
                // reports it as a failure JSON.
                return response.ToString();
            }

            catch (Exception ex) {
                // Every caught failure is reported with code 400, including a null data argument
                // failing inside ConvertToID. The exception message is prefixed with the class
                // name.
                response = new JObject(new JProperty("status", "failure"), new JProperty("code", "400"), new JProperty("message", new JObject(new JProperty("error", "ConnectedBanking : " + ex.Message))));

                return response.ToString();
            }
            finally {
                obj = null;
            }
        }

        /// <summary>
        /// Copies each field one to one, so a field added to InputData is not passed on unless a
        /// line is added here. The target field tracDBname differs in case from the source
        /// tracDBName.
        /// </summary>
        public BankIntegrations.Model.InputData ConvertToID(InputData data) {
            BankIntegrations.Model.InputData inputdata = new BankIntegrations.Model.InputData();
            inputdata.BaseProduct = data.BaseProduct;
            inputdata.bankId = data.bankId;
            inputdata.apitype = data.apitype;
            inputdata.corpId = data.corpId;
            inputdata.userId = data.userId;
            inputdata.requestTime = data.requestTime;
            inputdata.urn = data.urn;
            inputdata.aliasId = data.aliasId;
            inputdata.uniqueId = data.uniqueId;
            inputdata.noOfTrans = data.noOfTrans;
            inputdata.totalTransAmount = data.totalTransAmount;
            inputdata.bulkId = data.bulkId;
            inputdata.accountNo = data.accountNo;
            inputdata.fromDate = data.fromDate;
            inputdata.toDate = data.toDate;
            inputdata.debitAcc = data.debitAcc;
            inputdata.creditAcc = data.creditAcc;
            inputdata.ifsc = data.ifsc;
            inputdata.amount = data.amount;
            inputdata.currency = data.currency;
            inputdata.txntype = data.txntype;
            inputdata.payeeName = data.payeeName;
            inputdata.remarks = data.remarks;
            inputdata.otp = data.otp;
            inputdata.customerInduced = data.customerInduced;
            inputdata.bankLedgercode = data.bankLedgercode;
            inputdata.empId = data.empId;
            inputdata.dbVersion = data.dbVersion;
            inputdata.tracDBname = data.tracDBName;
            return inputdata;
        }
    }
}
