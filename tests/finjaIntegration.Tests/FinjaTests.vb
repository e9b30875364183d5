Imports System.Net
Imports System.Threading.Tasks
Imports Newtonsoft.Json.Linq

' Through payConnect's selectOpr and the real forms (driven by Dialogs), against the Finja stand-in
' that localdata.ini points at. No test licenses a user: setup is refused, and the payment tests
' begin behind it, from config rows they write with a till the stand-in registered.
Public Class FinjaTests
    ''' <summary>
    ''' Each test instance gets a fresh counter name, such as TILL followed by six upper-case hex
    ''' digits. This keeps each test's config and licence rows apart.
    ''' </summary>
    Private ReadOnly counter As String = "TILL" & Guid.NewGuid().ToString("N").Substring(0, 6).ToUpper()

    Private Function Send(ByVal txnType As String, Optional ByVal amount As String = "250", Optional ByVal configEdit As String = "0") As JObject
        ' Building the request as a JObject escapes every value. A configEdit of "1" asks for
        ' setup even on a counter that is already configured.
        Dim request As New JObject(New JProperty("ProductName", "RPOS7"), New JProperty("IntegrationType", "1004"), New JProperty("TxnType", txnType),
            New JProperty("CounterName", counter), New JProperty("MacID", "AA-BB"), New JProperty("IsServer", "true"), New JProperty("IsOffline", "false"),
            New JProperty("IsConfigEdit", configEdit), New JProperty("Contact", New JArray(New JObject(New JProperty("Mail", "shop@example.com"), New JProperty("PhNo", "9800000000")))),
            New JProperty("SMSConfig", "0"), New JProperty("BillNo", "B-1"), New JProperty("Amount", amount))
        Return JObject.Parse(New payConnect.payConnectClass().selectOpr(request.ToString()))
    End Function

    Private Function ConfigRows() As Integer
        ' A count of zero after a test means setup wrote nothing for this counter.
        Return CInt(Sql("RPOS7", "select count(*) from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = 1004 and MAPI_COUNTER_CODE = @p0", counter))
    End Function

    ''' <summary>The counter as a licensed setup leaves it, with an auth key the service issued (or the one given).</summary>
    Private Sub Configured(Optional ByVal authKey As String = Nothing)
        ' When no key is given, the counter is registered as a device with the service, and the
        ' auth_key of the first device in its reply is used.
        If authKey Is Nothing Then
            Using web As New WebClient()
                Dim reply = JObject.Parse(web.UploadString("http://127.0.0.1:14350/payments/finja/register", "{""merchant_id"":""502002112"",""customer_id"":""CUST1"",""devices"":[{""device_name"":""" & counter & """,""finja_till_id"":""77""}]}"))
                authKey = CStr(reply("devices")(0)("auth_key"))
            End Using
        End If
        ' Each setting is split at '=' into a name and a value, so a value must not itself contain
        ' '='. Six rows are written per counter.
        For Each setting In {"counter_name=" & counter, "merchant_id=502002112", "till_id=77", "mac_id=AA-BB", "auth_token=" & authKey, "customer_id=CUST1"}
            Sql("RPOS7", "insert into MED_ADDON_PAYMENT_INFO values (1004, @p0, @p1, @p2)", counter, setting.Split("="c)(0), setting.Split("="c)(1))
        Next
    End Sub

    ''' <summary>Acts on the payment window once its transaction is pending in FINJA_TXN_DTL.</summary>
    Private Shared Function WhenPending(ByVal act As Action(Of Form, String)) As Action(Of Form)
        ' The returned handler starts a background task and returns at once, so the polling never
        ' blocks the form's own thread.
        Return Sub(form) Task.Run(Sub()
                                      Dim code As Object = Nothing
                                      ' Polls the table for up to 10000 ms for a pending row whose
                                      ' description is still empty, and stops as soon as one is
                                      ' found.
                                      Threading.SpinWait.SpinUntil(Function()
                                                                       code = Sql("RPOS7", "select FTD_TXNCODE from FINJA_TXN_DTL where FTD_STATUS = 'PENDING' and FTD_TXN_DESC = ''")
                                                                       Return code IsNot Nothing
                                                                   End Function, 10000)
                                      ' act runs on the form's thread through BeginInvoke because
                                      ' it touches controls. It runs even if the wait timed out.
                                      form.BeginInvoke(Sub() act(form, CStr(code)))
                                  End Sub)
    End Function

    Private Shared Sub Confirm(ByVal form As Form, ByVal code As String)
        ' The payment form treats status '0' with a description as the customer's confirmation, as
        ' the success replies in the tests show.
        Sql("RPOS7", "update FINJA_TXN_DTL set FTD_STATUS = '0', FTD_TXN_DESC = 'paid by customer' where FTD_TXNCODE = @p0", code)
    End Sub

    <Fact>
    Public Sub UnconfiguredCounterGoesToSetupWhichRefusesAnUnlicensedUser()
        ' A licence-user row for this counter is inserted, yet setup still refuses to map the
        ' till, as the message checked below shows.
        Sql("RPOS7", "insert into med_addon_lic_user_dtl values (@p0, 712, 0)", counter)
        Using driver As New Dialogs()
            driver.On("TerminalConfig", Sub(form)
                                            Dim grid = Dialogs.Control(Of DataGridView)(form, "dgvTillDtls")
                                            ' Single fails the test unless the grid lists this
                                            ' counter exactly once.
                                            Dim row = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("TillName").Value) = counter)
                                            row.Cells("TillId").Value = "77"
                                            ' Config is clicked first so that the refusal message
                                            ' appears. Cancel then closes setup, and the call
                                            ' answers with the cancelled failure.
                                            Dialogs.Control(Of Button)(form, "cmdConfig").PerformClick()
                                            Dialogs.Control(Of Button)(form, "cmdCancel").PerformClick()
                                        End Sub)
            Dim reply = Send("wallet")
            Assert.Equal({"failed", "action cancelled by user"}, {CStr(reply("status")), CStr(reply("message"))})
            Assert.Contains("Please map your device from addon screen to proceed!", driver.Messages)
        End Using
        ' The refusal left no config rows behind.
        Assert.Equal(0, ConfigRows())
    End Sub

    <Fact>
    Public Sub ConfigEditReopensSetup()
        Configured()
        Using New Dialogs().On("TerminalConfig", Sub(form) Dialogs.Control(Of Button)(form, "cmdCancel").PerformClick())
            ' IsConfigEdit "1" reopens setup even though Configured wrote a full set of rows.
            Assert.Equal("action cancelled by user", CStr(Send("init", configEdit:="1")("message")))
        End Using
    End Sub

    <Fact>
    Public Sub WalletPaymentByQrCodeSucceedsOnTheConfirmation()
        Configured()
        Using New Dialogs().On("paymentFrm", WhenPending(Sub(form, code)
                                                            Assert.NotNull(Dialogs.Control(Of PictureBox)(form, "picQRCode").Image)
                                                            ' The shop name shown is built from the merchant id
                                                            ' that Configured wrote.
                                                            Assert.Equal("Store 502002112", Dialogs.Control(Of TextBox)(form, "txtShopName").Text)
                                                            Confirm(form, code)
                                                        End Sub))
            Dim reply = Send("wallet", amount:="250")
            Assert.Equal({"success", "100", "250", "FINJA"}, {CStr(reply("status")), CStr(reply("statusCode")), CStr(reply("Amount")), CStr(reply("PaymentType"))})
            ' The history stores the transaction id with a req_ prefix in front of the TxnId that
            ' the reply returns.
            Assert.Equal("req_" & CStr(reply("TxnId")), Sql("RPOS7", "select MDTH_TXNID from MED_DIGITAL_TRAN_HISTORY where MDTH_TXNID like 'req_%' and MDTH_CTR_CODE = @p0", counter))
        End Using
        ' A confirmation that comes without a description
        Using New Dialogs().On("paymentFrm", WhenPending(Sub(form, code) Sql("RPOS7", "update FINJA_TXN_DTL set FTD_STATUS = '0', FTD_TXN_DESC = NULL where FTD_TXNCODE = @p0", code)))
            Assert.Equal("success", CStr(Send("wallet", amount:="90")("status")))
        End Using
    End Sub

    <Fact>
    Public Sub APendingPaymentCannotBeCancelled()
        Configured()
        Using driver As New Dialogs()
            driver.On("paymentFrm", WhenPending(Sub(form, code)
                                                    ' The close is attempted first, and the form refuses
                                                    ' it with a message because the payment is pending.
                                                    ' Only then does Confirm let the payment finish with
                                                    ' success.
                                                    form.Close()
                                                    Confirm(form, code)
                                                End Sub)).Answer(DialogResult.Yes)
            Dim reply = Send("wallet")
            Assert.Contains("Your transaction is being processed. Cannot cancel the transaction now.", driver.Messages)
            Assert.Equal("success", CStr(reply("status")))
        End Using
    End Sub

    <Fact>
    Public Sub AFailureFromTheServerIsTheReply()
        ' An auth key that the service never issued makes the server reject the payment.
        Configured(authKey:="not-issued")
        ' Closing the form after 2000 ms, with Yes given to any question, keeps the call from
        ' waiting on a form that stays open. The reply still carries the server's failure text.
        Using New Dialogs().On("paymentFrm", Sub(form) Task.Delay(2000).ContinueWith(Sub() form.BeginInvoke(Sub() form.Close()))).Answer(DialogResult.Yes)
            Dim reply = Send("wallet")
            Assert.Equal({"failed", "Invalid auth token"}, {CStr(reply("status")), CStr(reply("message"))})
        End Using
    End Sub
End Class
