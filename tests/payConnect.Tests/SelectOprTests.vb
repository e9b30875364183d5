Imports Newtonsoft.Json.Linq

' selectOpr finds the product folder through the registry and dllConfig.ini in Binn\PayConnect,
' as stubs/standins.sh lays them out.
Public Class SelectOprTests

    Private Shared Function Send(ByVal request As String) As JObject
        ' Every reply is parsed, so a reply that is not JSON fails the test at the parse.
        Return JObject.Parse(New payConnect.payConnectClass().selectOpr(request))
    End Function

    <Fact>
    Public Sub BuiltInCodeReachesItsIntegrationWhateverTheCaseOfTxnType()
        ' TxnType is sent in upper case, and the message echoes it as given, together with the
        ' amount.
        Dim reply = Send("{""ProductName"":""RPOS7"",""IntegrationType"":""1008"",""TxnType"":""CARD"",""Amount"":""250.00"",""BillNo"":""B-17""}")
        Assert.Equal({"success", "B-17", "250.00", "Paytm CARD of 250.00 approved"}, {CStr(reply("status")), CStr(reply("BillNo")), CStr(reply("Amount")), CStr(reply("message"))})
    End Sub

    <Fact>
    Public Sub CodeFromDllConfigIsCreatedByItsClassName()
        Dim reply = Send("{""ProductName"":""RPOS7"",""IntegrationType"":""1005"",""TxnType"":""Init""}")
        ' The whole reply is compared in compact form, so any extra member would fail the test.
        Assert.Equal("{""status"":""success""}", reply.ToString(Newtonsoft.Json.Formatting.None))
    End Sub

    <Fact>
    Public Sub UnknownTxnTypeIsAnInvalidOperation()
        ' An unrecognised TxnType yields the failed status, not the failure status of the cases
        ' below.
        Dim reply = Send("{""ProductName"":""RPOS7"",""IntegrationType"":""1008"",""TxnType"":""payout""}")
        Assert.Equal({"failed", "Invalid Operation"}, {CStr(reply("status")), CStr(reply("message"))})
    End Sub

    <Theory>
    <InlineData("{""ProductName"":""RPOS7"",""IntegrationType"":""1005"",""TxnType"":""customer""}", "PerformCustomerTrans")>
    <InlineData("{""ProductName"":""RPOS7"",""IntegrationType"":""1008""}", "Object reference")>
    Public Sub FailuresInsideTheCallGiveTheFailureReply(ByVal request As String, ByVal cause As String)
        Dim reply = Send(request)
        ' Exceptions inside the call give status failure, with the exception text in
        ' message.error. The second case has no TxnType, so its text names a null object
        ' reference.
        Assert.Equal("failure", CStr(reply("status")))
        Assert.Contains(cause, CStr(reply("message")("error")))
    End Sub

    <Fact>
    Public Sub MalformedJsonThrowsToTheCaller()
        ' ThrowsAny accepts any JsonException subtype, such as the reader exception raised for
        ' truncated input.
        Assert.ThrowsAny(Of Newtonsoft.Json.JsonException)(Function() New payConnect.payConnectClass().selectOpr("{""ProductName"":"))
    End Sub

    <Fact>
    Public Sub DialogsOfTwoPlugInsAreDisposedOnceAnsweredSoThatACollectionCannotEndTheProcess()
        Dim request = "{""ProductName"":""RPOS7"",""CounterName"":""G" & Guid.NewGuid().ToString("N").Substring(0, 6) & """,""MacID"":""AA-BB"",""IsServer"":""true"",""IsOffline"":""false"",""IsConfigEdit"":""0"",""Contact"":[{""Mail"":""a@b.in"",""PhNo"":""9811122233""}],""SMSConfig"":""0"",""UserId"":""cashier"",""BillNo"":""B-1"",""Amount"":""25"","
        Dim shown As New List(Of Form)
        ' Setup of an unknown counter, cancelled: Mosambee confirms it in a message box that its setup dialog owns.
        Using New Dialogs().On("TerminalConfig", Sub(form)
                                                     shown.Add(form)
                                                     ' Pressing F7 in partner_id leads to the
                                                     ' confirmation that Answer(Yes) accepts, and setup
                                                     ' then reports configure failed.
                                                     Dialogs.Press(Dialogs.Control(Of TextBox)(form, "partner_id"), Keys.F7)
                                                 End Sub).Answer(DialogResult.Yes)
            Assert.Equal("configure failed", CStr(Send(request & """IntegrationType"":""1003"",""TxnType"":""init""}")("message")))
        End Using
        ' Forcing a collection and running pending finalizers between and after the calls makes
        ' any undisposed dialog get finalized inside the test, where a crash would show.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Using New Dialogs().On("TerminalConfig", Sub(form)
                                                     shown.Add(form)
                                                     Dialogs.Control(Of Button)(form, "cancel").PerformClick()
                                                 End Sub)
            Assert.Equal("action cancelled by user", CStr(Send(request & """IntegrationType"":""1001"",""TxnType"":""wallet""}")("message")))
        End Using
        GC.Collect()
        GC.WaitForPendingFinalizers()
        ' The forms came from the two plug-in assemblies, in the order of the calls.
        Assert.Equal({"MosambeeIntegration", "jioIntegration"}, shown.Select(Function(f) f.GetType().Assembly.GetName().Name))
        Assert.All(shown, Sub(f) Assert.True(f.IsDisposed))
    End Sub
End Class
