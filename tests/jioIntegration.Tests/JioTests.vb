Imports JioMoneyWinSDK
Imports Newtonsoft.Json.Linq

' Through payConnect's selectOpr, the real forms (driven by Dialogs) and the SDK stand-in. Each
' test has its own counter and terminal.
Public Class JioTests
    ''' <summary>
    ''' Counter and merchant id each get eight random hex digits, so rows from different tests do
    ''' not meet. The terminal id is shared by all tests.
    ''' </summary>
    Private ReadOnly counter As String = "C" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly mid As String = "M" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private Const Tid As String = "T0001"

    Private Function Request(ByVal txnType As String, Optional ByVal amount As String = "150.00", Optional ByVal billNo As String = "B-1", Optional ByVal sms As String = "0") As String
        ' Every member is a string, the amount included. Tests that need other members parse this
        ' JSON and edit it before sending.
        Return New JObject(New JProperty("ProductName", "RPOS7"), New JProperty("IntegrationType", "1001"), New JProperty("TxnType", txnType),
            New JProperty("CounterName", counter), New JProperty("MacID", "AA-BB"), New JProperty("IsServer", "true"), New JProperty("IsOffline", "false"),
            New JProperty("IsConfigEdit", "0"), New JProperty("Contact", New JArray(New JObject(New JProperty("Mail", "shop@example.com"), New JProperty("PhNo", "9800000000")))),
            New JProperty("SMSConfig", sms), New JProperty("BillNo", billNo), New JProperty("Amount", amount), New JProperty("UserId", "cashier")).ToString()
    End Function

    Private Function Send(ByVal txnType As String, Optional ByVal amount As String = "150.00", Optional ByVal billNo As String = "B-1", Optional ByVal sms As String = "0") As JObject
        Dim reply As String = New payConnect.payConnectClass().selectOpr(Request(txnType, amount, billNo, sms))
        ' An empty reply becomes an empty JObject instead of a parse error, so a lookup of any key
        ' on it yields nothing.
        Return If(reply = "", New JObject(), JObject.Parse(reply))
    End Function

    ''' <summary>The counter as setup and the merchant profile leave it.</summary>
    Private Sub Configured(Optional ByVal token As String = Nothing)
        ' The service activates the terminal and returns an activation code. That code is stored
        ' as the token unless the test supplies one.
        Dim code As String = JioService.Activate(mid, Tid, "Test Store")
        Sql("RPOS7", "insert into JIO_INTG_DTL values (@p0, @p1, @p2, 'AA-BB', @p3, 'Test Store', 'SM1', '5912', 'Test Store', 'N', '', '1800', 'Y')", mid, Tid, counter, If(token, code))
    End Sub

    Private Function Row(ByVal column As String) As Object
        ' column is pasted into the SQL text, so only column names belong here. Tests read a null
        ' result as the row being absent.
        Return Sql("RPOS7", "select " & column & " from JIO_INTG_DTL where counter_name = @p0", counter)
    End Function

    Private Shared Function Pay(ByVal barcode As String) As Action(Of Form)
        Return Sub(form)
                   ' The barcode is typed before submit is clicked, so the form has it when the
                   ' payment is submitted.
                   Dialogs.Control(Of TextBox)(form, "barcodeText").Text = barcode
                   Dialogs.Control(Of Button)(form, "submit").PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub SetupConfiguresTheTerminalAndFetchesTheProfile()
        Dim code As String = JioService.Activate(mid, Tid, "Test Store")
        Using New Dialogs().On("TerminalConfig", Sub(form)
                                                     Dialogs.Control(Of TextBox)(form, "midText").Text = mid
                                                     Dialogs.Control(Of TextBox)(form, "terText").Text = Tid
                                                     ' The code from Activate is what setup exchanges
                                                     ' with the service.
                                                     Dialogs.Control(Of TextBox)(form, "actText").Text = code
                                                     Dialogs.Control(Of Button)(form, "config").PerformClick()
                                                 End Sub)
            Dim reply = Send("init")
            Assert.Equal("Configured Successfully.", CStr(reply("message")))
        End Using
        Assert.Equal("Test Store", Row("merchant_name"))
        ' After setup, the stored token differs from the activation code, so setup replaced it
        ' with one from the service.
        Assert.NotEqual(code, Row("token"))
    End Sub

    <Fact>
    Public Sub UnconfiguredCounterGoesToSetupAndCancellingIt()
        Using New Dialogs().On("TerminalConfig", Sub(form) Dialogs.Control(Of Button)(form, "cancel").PerformClick())
            Dim reply = Send("wallet")
            Assert.Equal({"failed", "action cancelled by user"}, {CStr(reply("status")), CStr(reply("message"))})
        End Using
        ' Cancelling setup writes no row for this counter.
        Assert.Null(Row("counter_name"))
    End Sub

    <Fact>
    Public Sub EditingTheSetupKeepsTheTerminalOnCancelAndStoresItOnConfigure()
        Configured()
        Dim edit = JObject.Parse(Request("init"))
        ' Only IsConfigEdit changes, which turns the init request into an edit of the existing
        ' setup.
        edit("IsConfigEdit") = "1"
        Using New Dialogs().On("TerminalConfig", Sub(form) Dialogs.Control(Of Button)(form, "cancel").PerformClick())
            Assert.Equal("action cancelled by user", CStr(JObject.Parse(New payConnect.payConnectClass().selectOpr(edit.ToString()))("message")))
        End Using
        ' The cancelled edit left the stored merchant id in place.
        Assert.Equal(mid, Row("mid"))
        Dim token = CStr(Row("token"))
        Using New Dialogs().On("TerminalConfig", Sub(form)
                                                     Sql("RPOS7", "delete from JIO_INTG_DTL where counter_name = @p0", counter) ' the row is gone meanwhile
                                                     Dialogs.Control(Of TextBox)(form, "midText").Text = mid
                                                     Dialogs.Control(Of TextBox)(form, "terText").Text = Tid
                                                     ' The token read before the deletion serves as the
                                                     ' activation code.
                                                     Dialogs.Control(Of TextBox)(form, "actText").Text = token
                                                     Dialogs.Control(Of Button)(form, "config").PerformClick()
                                                 End Sub)
            ' The reply is not checked here. The stored tid afterwards shows that configure wrote
            ' the row again.
            Call New payConnect.payConnectClass().selectOpr(edit.ToString())
        End Using
        Assert.Equal(Tid, Row("tid"))
    End Sub

    <Fact>
    Public Sub WalletPaymentsKeepTheTokenInStepWithTheService()
        Configured()
        ' Two sales run in a row. The second succeeds only if the token stored after the first
        ' still matches the service's.
        For Each bill In {"B-1", "B-2"}
            Using New Dialogs().On("paymentFrm", Pay("998877"))
                Dim reply = Send("wallet", billNo:=bill)
                Assert.Equal({"success", "100", bill, "JioMoney Wallet"}, {CStr(reply("status")), CStr(reply("statusCode")), CStr(reply("BillNo")), CStr(reply("PaymentType"))})
                ' Each sale leaves exactly one history row, keyed by req_ plus the TxnId from the
                ' reply.
                Assert.Equal(1, CInt(Sql("RPOS7", "select count(*) from MED_DIGITAL_TRAN_HISTORY where MDTH_TXNID = @p0 and MDTH_CTR_CODE = @p1", "req_" & CStr(reply("TxnId")), counter)))
            End Using
        Next
    End Sub

    <Fact>
    Public Sub AReplyOtherThan0000FailsThePaymentAndCancelGivesTheCancelledFailure()
        Configured()
        Using New Dialogs().On("paymentFrm", Pay("998877"))
            ' The service declines an amount of 0, giving failed with status code 101.
            Dim reply = Send("wallet", amount:="0")
            Assert.Equal({"failed", "101"}, {CStr(reply("status")), CStr(reply("statusCode"))})
        End Using
        Assert.Equal(0, CInt(Sql("RPOS7", "select count(*) from MED_DIGITAL_TRAN_HISTORY where MDTH_CTR_CODE = @p0 and MDTH_TRAN_STATUS = 1 and MDTH_POS_TRAN_STATUS = 'P'", counter)))
        Using New Dialogs().On("paymentFrm", Pay("998877"))
            Assert.Equal("success", CStr(Send("wallet")("status"))) ' the declined reply's token was kept
        End Using
        Using New Dialogs().On("paymentFrm", Sub(form) Dialogs.Control(Of Button)(form, "cancel").PerformClick())
            ' Cancel on the payment form gives a message distinct from setup's action cancelled by
            ' user.
            Assert.Equal("payment cancelled by user", CStr(Send("wallet")("message")))
        End Using
    End Sub

    <Fact>
    Public Sub InvalidTokenForgetsTheCounter()
        ' The service does not know this token, so it answers Invalid token, after which the
        ' counter's row is deleted.
        Configured(token:="ZZZZZZZZZZZZZZZZ")
        Using New Dialogs().On("paymentFrm", Pay("998877"))
            Assert.Equal("Invalid token", CStr(Send("wallet")("message")))
        End Using
        Assert.Null(Row("counter_name"))
    End Sub

    <Fact>
    Public Sub CardPaymentIsAnsweredByTheDongle()
        Configured()
        ' No form handler is registered. The outcome is announced in a message that the driver
        ' records.
        Using driver As New Dialogs()
            Dim reply = Send("card", billNo:="B-9")
            Assert.Equal({"success", "JioMoney Card", "B-9"}, {CStr(reply("status")), CStr(reply("PaymentType")), CStr(reply("BillNo"))})
            Assert.Contains("Payment Successful!", driver.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub RefundOfAKnownRrnAndTheRrnLengthRule()
        Configured()
        Dim sale As JObject
        Using New Dialogs().On("paymentFrm", Pay("998877"))
            sale = Send("wallet", amount:="80.00")
        End Using
        Using driver As New Dialogs()
            ' The sale's RefNo is sent in BillNo, which the refund takes as the RRN.
            Dim reply = Send("refund", amount:="80.00", billNo:=CStr(sale("RefNo")))
            Assert.Equal({"success", CStr(sale("RefNo")), "80.00"}, {CStr(reply("status")), CStr(reply("RefNo")), CStr(reply("Amount"))})
            Assert.Contains("Refund Successful!", driver.Messages)
            ' An RRN must have 12 digits. 12345 has 5, so the refund is rejected with the length
            ' message.
            Assert.Equal("RRN Number length should be 12 digits", CStr(Send("refund", billNo:="12345")("message")))
        End Using
    End Sub

    <Fact>
    Public Sub RefundWithoutItemFindsPicksAndMarksTheRowAndRepliesOnceTheListIsClosed()
        Configured()
        Dim sale As JObject
        Using New Dialogs().On("paymentFrm", Pay("998877"))
            sale = Send("wallet", amount:="40.00")
        End Using
        Dim rrn As String = CStr(sale("RefNo"))
        Dim marked As Color
        Dim closedByEscape As Boolean
        Using driver As New Dialogs()
            driver.On("refundWoItem", Sub(form)
                                          Dim grid = Dialogs.Control(Of DataGridView)(form, "dgvPendingList")
                                          Dim search = Dialogs.Control(Of TextBox)(form, "searchBox")
                                          search.Focus()
                                          ' Typing the RRN and pressing Enter searches the list
                                          ' and makes the found row current.
                                          search.Text = rrn
                                          Dialogs.Press(search, Keys.Enter)
                                          Dim cell = grid.CurrentCell
                                          ' OnCellDoubleClick is protected, so it is invoked by
                                          ' reflection with the current cell's position to pick
                                          ' that row.
                                          grid.GetType().GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {New DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex)})
                                          ' The back colour of the picked row's first cell is read
                                          ' now, before the list closes.
                                          marked = grid.CurrentRow.Cells(0).Style.BackColor
                                          Dialogs.Press(form, Keys.Escape) ' the cashier closes the list
                                          closedByEscape = Not form.Visible
                                          If Not closedByEscape Then form.Enabled = True : form.Close() ' so that the test fails instead of hanging
                                      End Sub).Answer(DialogResult.Yes)
            ' The integration class is called directly rather than through selectOpr. The empty
            ' amount and bill number leave the choice of sale to the list.
            Dim reply = JObject.Parse(New jioIntegration.jioIntegrationClass().PerformTransaction(Request("refundwoi", amount:="", billNo:="")))
            Assert.Equal({"success", rrn}, {CStr(reply("status")), CStr(reply("RefNo"))})
            Assert.Contains("Transaction refunded successfully!", driver.Messages)
        End Using
        ' These checks run after the Using block, from values that the handler stored.
        Assert.True(closedByEscape, "the list took no input after the refund")
        Assert.Equal(Color.Green, marked)
        ' Only the history row for this RRN with response id 1 is checked, and its POS status must
        ' now be C.
        Assert.Equal("C", Sql("RPOS7", "select MDTH_POS_TRAN_STATUS from MED_DIGITAL_TRAN_HISTORY where MDTH_REF_NO = @p0 and MDTH_RESPONSE_ID = 1", rrn))
    End Sub

    <Fact>
    Public Sub ReceiptIsSentAfterAPaymentWhenSmsIsConfigured()
        Configured()
        Using New Dialogs().On("paymentFrm", Pay("998877")).On("sendReceiptFrm", Sub(form) Dialogs.Control(Of Button)(form, "sendRec").PerformClick())
            ' With SMS configured, the receipt form is answered through sendRec, and the status
            ' code becomes 102 instead of 100.
            Dim reply = Send("wallet", sms:="1")
            Assert.Equal({"success", "102"}, {CStr(reply("status")), CStr(reply("statusCode"))})
            ' The service keeps its state, including the receipts it sent, in a JSON file in the
            ' test's base directory.
            Dim state = JObject.Parse(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "jio-service.json")))
            ' The destination joins the phone number and the mail address with a semicolon, in
            ' that order.
            Assert.Contains(state("receipts"), Function(r) CStr(r("rrn")) = CStr(reply("RefNo")) AndAlso CStr(r("destination")) = "9800000000;shop@example.com")
        End Using
    End Sub

    <Fact>
    Public Sub DeviceIsReadFromTheDongleAndMapped()
        Configured()
        ' init runs first because the device mapping reads the product from it.
        Send("init") ' as the POS does at start: the device mapping reads the product from it
        Dim reply = Send("mapmydevice")
        Assert.Equal({"success", "JioPay Device Configured Successfully!"}, {CStr(reply("status")), CStr(reply("message"))})
    End Sub
End Class
