using System.Linq;
using Newtonsoft.Json.Linq;
using Xunit;

namespace ConnectedBanking.Tests
{
    /// <summary>ConnectedBankingClass.selectOpr with the bank integration stand-in behind it.</summary>
    public class SelectOprTests
    {
        [Fact]
        public void EveryFieldOfARequestArrivesAtTheIntegration()
        {
            var data = new InputData();
            var fields = typeof(InputData).GetFields().Where(f => !f.IsLiteral).ToList();
            for (int i = 0; i < fields.Count; i++)
                fields[i].SetValue(data, fields[i].FieldType == typeof(int) ? (object)(i + 1) : "v" + i);
            data.apitype = 1;

            var reply = JObject.Parse(new ConnectedBankingClass().selectOpr(data));

            Assert.Equal("success", (string)reply["status"]);
            var arrived = (JObject)reply["request"];
            Assert.Equal(29, arrived.Count);
            foreach (var field in fields)
            {
                var name = field.Name == "tracDBName" ? "tracDBname" : field.Name;
                Assert.Equal(field.GetValue(data).ToString(), (string)arrived[name]);
            }
        }

        [Fact]
        public void AFailingIntegrationIsAnsweredWithTheFailureReply()
        {
            var data = new InputData { apitype = 3, debitAcc = "111", creditAcc = "222", amount = "ten" };

            var reply = JObject.Parse(new ConnectedBankingClass().selectOpr(data));

            Assert.Equal("failure", (string)reply["status"]);
            Assert.Equal("400", (string)reply["code"]);
            Assert.StartsWith("ConnectedBanking : ", (string)reply["message"]["error"]);
        }
    }
}
