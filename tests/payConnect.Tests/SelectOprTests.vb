Imports Newtonsoft.Json.Linq

' selectOpr finds the product folder through the registry and dllConfig.ini in Binn\PayConnect,
' as stubs/standins.sh lays them out.
Public Class SelectOprTests

    Private Shared Function Send(ByVal request As String) As JObject
        Return JObject.Parse(New payConnect.payConnectClass().selectOpr(request))
    End Function

    <Fact>
    Public Sub BuiltInCodeReachesItsIntegrationWhateverTheCaseOfTxnType()
        Dim reply = Send("{""ProductName"":""RPOS7"",""IntegrationType"":""1008"",""TxnType"":""CARD"",""Amount"":""250.00"",""BillNo"":""B-17""}")
        Assert.Equal({"success", "B-17", "250.00", "Paytm CARD of 250.00 approved"}, {CStr(reply("status")), CStr(reply("BillNo")), CStr(reply("Amount")), CStr(reply("message"))})
    End Sub

    <Fact>
    Public Sub CodeFromDllConfigIsCreatedByItsClassName()
        Dim reply = Send("{""ProductName"":""RPOS7"",""IntegrationType"":""1005"",""TxnType"":""Init""}")
        Assert.Equal("{""status"":""success""}", reply.ToString(Newtonsoft.Json.Formatting.None))
    End Sub

    <Fact>
    Public Sub UnknownTxnTypeIsAnInvalidOperation()
        Dim reply = Send("{""ProductName"":""RPOS7"",""IntegrationType"":""1008"",""TxnType"":""payout""}")
        Assert.Equal({"failed", "Invalid Operation"}, {CStr(reply("status")), CStr(reply("message"))})
    End Sub

    <Theory>
    <InlineData("{""ProductName"":""RPOS7"",""IntegrationType"":""1005"",""TxnType"":""customer""}", "PerformCustomerTrans")>
    <InlineData("{""ProductName"":""RPOS7"",""IntegrationType"":""1008""}", "Object reference")>
    Public Sub FailuresInsideTheCallGiveTheFailureReply(ByVal request As String, ByVal cause As String)
        Dim reply = Send(request)
        Assert.Equal("failure", CStr(reply("status")))
        Assert.Contains(cause, CStr(reply("message")("error")))
    End Sub

    <Fact>
    Public Sub MalformedJsonThrowsToTheCaller()
        Assert.ThrowsAny(Of Newtonsoft.Json.JsonException)(Function() New payConnect.payConnectClass().selectOpr("{""ProductName"":"))
    End Sub
End Class
