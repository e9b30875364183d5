// Stand-in for the maker's bank integration and the banks' servers behind it (not in the
// repository): answers 013's PerformTransaction from the request itself. apitype picks the
// operation: 1 balance of accountNo, 2 statement of accountNo from fromDate to toDate, 3 transfer of
// amount from debitAcc to creditAcc, 4 status of the transfer whose urn is given. Balances start at
// 0 and move with the transfers (corporate accounts may overdraw), kept for the process. Every reply
// carries the request it answers.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace BankIntegrations
{
    namespace Model
    {
        public class InputData
        {
            public string BaseProduct;
            public int bankId;
            public int apitype;
            public string corpId;
            public string userId;
            public string requestTime;
            public string urn;
            public string aliasId;
            public string uniqueId;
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
            public string tracDBname;
        }
    }

    public class BankIntegrationsClass
    {
        class Transfer { public string Urn, Utr, Debit, Credit; public decimal Amount; public DateTime Date; }

        static readonly Dictionary<string, decimal> balances = new Dictionary<string, decimal>();
        static readonly List<Transfer> transfers = new List<Transfer>();

        static decimal Balance(string account) => balances.TryGetValue(account ?? "", out var balance) ? balance : 0;

        public object PerformTransaction(Model.InputData data)
        {
            var reply = new JObject(new JProperty("status", "success"), new JProperty("code", "200"));
            lock (transfers)
            {
                switch (data.apitype)
                {
                    case 1:
                        reply["balance"] = Balance(data.accountNo);
                        break;
                    case 2:
                        var from = DateTime.Parse(data.fromDate, CultureInfo.InvariantCulture);
                        var to = DateTime.Parse(data.toDate, CultureInfo.InvariantCulture).AddDays(1);
                        reply["transactions"] = new JArray(transfers
                            .Where(t => (t.Debit == data.accountNo || t.Credit == data.accountNo) && t.Date >= from && t.Date < to)
                            .Select(t => new JObject(new JProperty("utr", t.Utr), new JProperty("date", t.Date.ToString("yyyy-MM-dd HH:mm:ss")),
                                new JProperty("type", t.Debit == data.accountNo ? "DR" : "CR"), new JProperty("amount", t.Amount))));
                        break;
                    case 3:
                        var amount = decimal.Parse(data.amount, CultureInfo.InvariantCulture);
                        if (amount <= 0)
                            return Failure("amount must be more than 0", data);
                        var transfer = new Transfer { Urn = data.urn, Utr = "UTR" + (transfers.Count + 1).ToString("D8"), Debit = data.debitAcc, Credit = data.creditAcc, Amount = amount, Date = DateTime.Now };
                        transfers.Add(transfer);
                        balances[data.debitAcc] = Balance(data.debitAcc) - amount;
                        balances[data.creditAcc] = Balance(data.creditAcc) + amount;
                        reply["utr"] = transfer.Utr;
                        break;
                    case 4:
                        var done = transfers.FirstOrDefault(t => t.Urn == data.urn);
                        if (done == null)
                            return Failure("no transfer with urn " + data.urn, data);
                        reply["utr"] = done.Utr;
                        reply["amount"] = done.Amount;
                        break;
                    default:
                        return Failure("apitype " + data.apitype + " is not supported", data);
                }
            }
            reply["request"] = JObject.FromObject(data);
            return reply;
        }

        static JObject Failure(string error, Model.InputData data) =>
            new JObject(new JProperty("status", "failure"), new JProperty("code", "400"), new JProperty("message", new JObject(new JProperty("error", error))), new JProperty("request", JObject.FromObject(data)));
    }
}
