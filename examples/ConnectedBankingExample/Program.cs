// The POS's part in a bank operation through 013's ConnectedBankingClass: a transfer, its status,
// the balance of the account it credited and that account's statement for today.
// Usage: ConnectedBankingExample.exe DEBIT_ACCOUNT CREDIT_ACCOUNT AMOUNT
using System;
using ConnectedBanking;

static class Program
{
    static InputData Request(int apitype, string[] args) => new InputData
    {
        BaseProduct = "RPOS7", bankId = 1, apitype = apitype, corpId = "CORP1", userId = "USER1",
        requestTime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), urn = "URN-" + args[0] + "-" + args[1], uniqueId = Guid.NewGuid().ToString("N"),
        accountNo = args[1], fromDate = DateTime.Today.ToString("yyyy-MM-dd"), toDate = DateTime.Today.ToString("yyyy-MM-dd"),
        debitAcc = args[0], creditAcc = args[1], ifsc = "BANK0000001", amount = args[2], currency = "INR", txntype = "NEFT",
        payeeName = "Payee", remarks = "ConnectedBankingExample", tracDBName = "RPOS7"
    };

    static int Main(string[] args)
    {
        if (args.Length < 3)
        {
            Console.WriteLine("usage: ConnectedBankingExample.exe DEBIT_ACCOUNT CREDIT_ACCOUNT AMOUNT");
            return 2;
        }
        var banking = new ConnectedBankingClass();
        foreach (var apitype in new[] { 3, 4, 1, 2 })
            Console.WriteLine(banking.selectOpr(Request(apitype, args)));
        return 0;
    }
}
