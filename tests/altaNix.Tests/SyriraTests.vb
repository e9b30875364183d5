Imports Newtonsoft.Json.Linq

' Through payConnect's selectOpr (code 1005 in dllConfig.ini), the real payment form and the
' terminal stand-in. The form logs under Binn\logs of the working directory: the product folder.
Public Class SyriraTests
    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts with the working
        ' directory on the product folder, where the form writes the log that Log() reads back.
        Environment.CurrentDirectory = ProductFolder()
    End Sub

    Private Shared Function Send(ByVal fields As String, Optional ByVal xml As String = "") As String
        ' fields must be one or more comma-separated JSON members without braces, because they are
        ' spliced after the fixed members. An empty value would leave a trailing comma.
        Return New payConnect.payConnectClass().selectOpr("{""ProductName"":""RPOS7"",""IntegrationType"":""1005""," & fields & "}", xml)
    End Function

    Private Shared Function Pay(ByVal button As String, ByVal fields As String, Optional ByVal xml As String = "") As JObject
        ' The handler stays registered only inside the Using block, so it answers just the form
        ' that this call opens.
        Using New Dialogs().On("PaymentForm", Sub(form) Dialogs.Control(Of Button)(form, button).PerformClick())
            Return JObject.Parse(Send(fields, xml))
        End Using
    End Function

    Private Shared Function Log() As String
        Return IO.File.ReadAllText(IO.Path.Combine(ProductFolder(), "Binn", "logs", "syrira_log.log"))
    End Function

    ''' <summary>
    ''' The default time carries its own leading comma, so passing an empty string drops Trans_time
    ''' from the request altogether.
    ''' </summary>
    Private Shared Function Card(ByVal amount As String, Optional ByVal time As String = ",""Trans_time"":""2026-12-15T10:30:00Z""") As String
        Return """TxnType"":""card"",""TxnId"":""T77"",""TxnMode"":""0"",""TxnTypeNo"":""1"",""Amount"":""" & amount & """,""Pos_ref_no"":""B-5""" & time
    End Function

    <Fact>
    Public Sub ApprovedSaleIsRequestedOnce()
        ' Counting invocation lines before and after the sale shows how many requests this test
        ' added to the shared log.
        Dim calls = Function() Text.RegularExpressions.Regex.Matches(Log(), "Dll invoke started").Count
        Dim before = calls()
        Dim reply As JObject
        Using New Dialogs().On("PaymentForm", Sub(form)
                                                  Dim submit = Dialogs.Control(Of Button)(form, "submit")
                                                  ' ProcessCmdKey is protected, hence the reflection
                                                  ' lookup with the NonPublic and Instance flags.
                                                  Dim key = form.GetType().GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                  ' BeginInvoke queues the key press instead of
                                                  ' running it now. It therefore reaches the form only
                                                  ' after the click below has started the request.
                                                  form.BeginInvoke(Sub() key.Invoke(form, {New Message(), Keys.Enter})) ' Enter pressed while the terminal works
                                                  submit.PerformClick()
                                              End Sub)
            reply = JObject.Parse(Send(Card("125.50")))
        End Using
        Assert.Equal({"Success", "[Syrira Code - 00]. APPROVED"}, {CStr(reply("status")), CStr(reply("message"))})
        ' The amount goes out in hundredths: 125.50 is logged as 12550.
        Assert.Contains("<Amnt>12550</Amnt>", Log())
        ' Exactly one more invocation proves that the Enter key did not submit the sale a second
        ' time.
        Assert.Equal(before + 1, calls())
    End Sub

    <Fact>
    Public Sub DeclinedSale()
        Dim reply = Pay("submit", Card("0"))
        Assert.Equal({"Failure", "[Syrira Code - 05]. DECLINED: INVALID AMOUNT"}, {CStr(reply("status")), CStr(reply("message"))})
    End Sub

    <Fact>
    Public Sub ARequestWithoutTransTimeIsLoggedAndAnsweredAsAFailure()
        ' Without Trans_time, the error text comes back in the reply and is also written to the
        ' log.
        Dim reply = JObject.Parse(Send(Card("10", time:="")))
        Assert.Equal("Failure", CStr(reply("status")))
        Assert.StartsWith("Error Value cannot be null.", CStr(reply("message")))
        Assert.Contains("Error Value cannot be null.", Log())
    End Sub

    <Fact>
    Public Sub CancelledSale()
        Dim reply = Pay("cancel", Card("125.50"))
        Assert.Equal({"Failure", "Cancelled"}, {CStr(reply("status")), CStr(reply("message"))})
    End Sub

    <Fact>
    Public Sub SyriraRouteSendsTheHostsXml()
        Dim xml = "<?xml version=""1.0""?><purchase-request><TransactionInput ID=""H9""><Amount><Amnt>9900</Amnt></Amount><POS><TransactionTime>2026-12-15T11:00:00.000Z</TransactionTime></POS></TransactionInput></purchase-request>"
        ' This route carries no Amount member. The amount travels inside the XML passed as the
        ' second argument.
        Dim reply = Pay("submit", """TxnType"":""syrira"",""TxnMode"":""1"",""TxnTypeNo"":""1""", xml)
        Assert.Equal({"Success", "[Syrira Code - 00]. APPROVED"}, {CStr(reply("status")), CStr(reply("message"))})
    End Sub
End Class
