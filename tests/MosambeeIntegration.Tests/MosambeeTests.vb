Imports System.Net
Imports Newtonsoft.Json.Linq

' Through payConnect's selectOpr (code 1003 in dllConfig.ini), the real forms (driven by Dialogs)
' and the Mosambee stand-in that localdata.ini points at. The settings are the server's ("SERVE").
Public Class MosambeeTests
    Private Const Service As String = "http://127.0.0.1:14360/"
    Private ReadOnly counter As String = "C" & Guid.NewGuid().ToString("N").Substring(0, 6)
    Private ReadOnly partner As String = "P" & Guid.NewGuid().ToString("N").Substring(0, 6)
    Private Const Mobile As String = "9811122233"

    Public Sub New()
        ' Every test starts with no vendor-1003 settings, so the counts of settings rows that some
        ' tests assert start from zero.
        Sql("RPOS7", "delete from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = 1003")
    End Sub

    ''' <summary>
    ''' The request carries the counter, MAC and server flag that the settings stored by Configured
    ''' are keyed on. selectOpr returns only after the modal forms it shows have closed, so these
    ''' must be handled by a Dialogs driver opened before the call.
    ''' </summary>
    Private Function Send(ByVal txnType As String) As JObject
        Dim request As New JObject(New JProperty("ProductName", "RPOS7"), New JProperty("IntegrationType", "1003"), New JProperty("TxnType", txnType),
            New JProperty("CounterName", counter), New JProperty("MacID", "AA-BB"), New JProperty("IsServer", "true"), New JProperty("IsOffline", "false"),
            New JProperty("IsConfigEdit", "0"), New JProperty("Contact", New JArray(New JObject(New JProperty("Mail", "shop@example.com"), New JProperty("PhNo", Mobile)))),
            New JProperty("SMSConfig", "0"), New JProperty("BillNo", "B-1"), New JProperty("Amount", "250"))
        Return JObject.Parse(New payConnect.payConnectClass().selectOpr(request.ToString()))
    End Function

    Private Shared Function Post(ByVal path As String, ByVal body As String) As String
        Using web As New WebClient()
            Return web.UploadString(Service & path, body)
        End Using
    End Function

    ''' <summary>A partner the service knows, configured on the server as setup leaves it.</summary>
    Private Sub Configured()
        Post("standin/partner", "{""partnerId"":""" & partner & """,""apiPassword"":""pw1"",""secretKey"":""sk1"",""payProMid"":""MID1""}")
        ' These rows match what setup stores. failure_count has nothing after "=", so its value is
        ' the empty string.
        For Each setting In {"counter_name=" & counter, "PartnerId=" & partner, "ApiPassword=pw1", "PayProMid=MID1", "mac_id=AA-BB", "SecretKey=sk1", "failure_count="}
            ' The columns go by position: vendor code 1003, the server's 'SERVE' scope, then the
            ' setting's name and value.
            Sql("RPOS7", "insert into MED_ADDON_PAYMENT_INFO values (1003, 'SERVE', @p0, @p1)", setting.Split("="c)(0), setting.Split("="c)(1))
        Next
    End Sub

    Private Shared Function OtpSent() As String
        Using web As New WebClient()
            Return CStr(JObject.Parse(web.DownloadString(Service & "standin/sms?mobile=" & Mobile))("otp"))
        End Using
    End Function

    ''' <summary>
    ''' The payment handler sets this so a test can check the wallet button's caption once the form
    ''' has closed.
    ''' </summary>
    Private walletShown As String

    Private Function PayWithOtp(ByVal otp As Func(Of String, String)) As Action(Of Form)
        Return Sub(form)
                   walletShown = Dialogs.Control(Of RadioButton)(form, "PYTM").Text
                   Dialogs.Control(Of RadioButton)(form, "PYTM").Checked = True
                   Dialogs.Control(Of Button)(form, "proceed").PerformClick()
                   Dialogs.Control(Of TextBox)(form, "otp_tb").Text = otp(OtpSent())
                   Dialogs.Control(Of Button)(form, "submit").PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub SetupStoresTheCredentials()
        Using New Dialogs().On("TerminalConfig", Sub(form)
                                                     For Each field In {"partner_id=" & partner, "pay_pro_mid=MID1", "api_password=pw1", "secretkey=sk1"}
                                                         Dialogs.Control(Of TextBox)(form, field.Split("="c)(0)).Text = field.Split("="c)(1)
                                                     Next
                                                     Dialogs.Control(Of Button)(form, "config").PerformClick()
                                                 End Sub)
            ' The init reply arrives only after the config click has closed TerminalConfig, so
            ' this assertion comes after setup has finished.
            Assert.Equal("Configured Successfully", CStr(Send("init")("message")))
        End Using
        Assert.Equal(partner, Sql("RPOS7", "select MAPI_CONFIG_VALUE from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = 1003 and MAPI_CONFIG_NAME = 'PartnerId'"))
    End Sub

    <Fact>
    Public Sub CancelledSetupForgetsTheSettings()
        Dim keptOnNo As Integer
        Using New Dialogs().On("TerminalConfig", Sub(form)
                                                     ' F7 raises a message box. The first queued answer,
                                                     ' No, keeps the form, and the count read next must
                                                     ' already be non-zero. The second F7 is answered
                                                     ' Yes, which ends setup.
                                                     Dialogs.Press(Dialogs.Control(Of TextBox)(form, "partner_id"), Keys.F7) ' No: the form stays
                                                     keptOnNo = CInt(Sql("RPOS7", "select count(*) from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = 1003"))
                                                     Dialogs.Press(Dialogs.Control(Of TextBox)(form, "partner_id"), Keys.F7)
                                                 End Sub).Answer(DialogResult.No).Answer(DialogResult.Yes)
            Dim reply = Send("init")
            Assert.NotEqual(0, keptOnNo)
            Assert.Equal({"failed", "configure failed"}, {CStr(reply("status")), CStr(reply("message"))})
        End Using
        ' Declining leaves no vendor-1003 rows, even though setup had written some before the
        ' second F7.
        Assert.Equal(0, CInt(Sql("RPOS7", "select count(*) from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = 1003")))
    End Sub

    <Fact>
    Public Sub WalletPaymentWithTheOtpSent()
        Configured()
        Using New Dialogs().On("paymentFrm", PayWithOtp(Function(sent) sent))
            Dim reply = Send("wallet")
            ' A status code of 100 marks success, and the amount comes back as the 250 sent in the
            ' request.
            Assert.Equal({"success", "100", "Paytm", "250"}, {CStr(reply("status")), CStr(reply("statusCode")), CStr(reply("PaymentType")), CStr(reply("Amount"))})
            Assert.Equal("Paytm", walletShown) ' the button carries the wallet's name
            ' The history row stores the transaction id with a "req_" prefix, under this test's
            ' counter.
            Assert.Equal(1, CInt(Sql("RPOS7", "select count(*) from MED_DIGITAL_TRAN_HISTORY where MDTH_TXNID = @p0 and MDTH_CTR_CODE = @p1", "req_" & CStr(reply("TxnId")), counter)))
        End Using
    End Sub

    <Fact>
    Public Sub AWrongOtpFailsThePayment()
        Configured()
        ' Whatever code was sent, a different six-digit value is typed: 111111 if 000000 was sent,
        ' otherwise 000000.
        Using New Dialogs().On("paymentFrm", PayWithOtp(Function(sent) If(sent = "000000", "111111", "000000")))
            Dim reply = Send("wallet")
            Assert.Equal({"failed", "101", "Invalid OTP"}, {CStr(reply("status")), CStr(reply("statusCode")), CStr(reply("message"))})
        End Using
    End Sub

    <Fact>
    Public Sub CredentialsTheServerNoLongerKnowsAreAFailure()
        Configured()
        Post("standin/partner/remove", "{""partnerId"":""" & partner & """}")
        ' With no steps queued, the driver only answers message boxes and records their text.
        Using driver As New Dialogs()
            Dim reply = Send("wallet")
            Assert.Equal({"failed", "Invalid partner credentials"}, {CStr(reply("status")), CStr(reply("message"))})
            Assert.Contains(driver.Messages, Function(m) m.StartsWith("Invalid partner credentials"))
        End Using
        ' A credential failure also removes the stored settings.
        Assert.Equal(0, CInt(Sql("RPOS7", "select count(*) from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = 1003")))
    End Sub

    <Fact>
    Public Sub StatusOfADebitedTransaction()
        Configured()
        ' The pending row ('P') stands for a payment whose outcome the POS never received. Its
        ' TSID, read next as the largest one, serves as the transaction reference.
        Sql("RPOS7", "insert into MED_DIGITAL_TRAN_HISTORY (MDTH_VENDOR_CODE, MDTH_CTR_CODE, MDTH_TXNID, MDTH_POS_TRAN_STATUS, MDTH_RESPONSE_ID) values (1003, @p0, 'request', 'P', 1)", counter)
        Dim tsid As String = Sql("RPOS7", "select max(MDTH_TSID) from MED_DIGITAL_TRAN_HISTORY").ToString()
        ' The customer's payment completed at the service, but the POS never heard back.
        Dim sum = Function(parts As String) BitConverter.ToString(New System.Security.Cryptography.SHA512Managed().ComputeHash(Text.Encoding.UTF8.GetBytes(parts))).Replace("-", "").ToLower()
        ' The JSON is left unclosed so each call can append its own last fields and checksum and
        ' then close it.
        Dim debit = "{""apiPassword"":""pw1"",""customerMobileNo"":""" & Mobile & """,""amount"":""80"",""PayProMID"":""MID1"",""transRefId"":""" & tsid & """,""walletProvider"":""PYTM"""
        Post("PayProWebService/live/debit/debitWalletOTP", "partnerId=" & partner & "&request=" & debit & ",""checksum"":""" & sum("pw1" & Mobile & "80MID1" & tsid & "PYTMsk1") & """}")
        Dim otp = OtpSent()
        ' The OTP goes into the checksum right after the mobile number. The transId in the reply
        ' is what the status query must later report.
        Dim transId = CStr(JObject.Parse(Post("PayProWebService/live/debit/debitwallet", "partnerId=" & partner & "&request=" & debit & ",""otp"":""" & otp & """,""checksum"":""" & sum("pw1" & Mobile & otp & "80MID1" & tsid & "PYTMsk1") & """}"))("transId"))
        ' The close runs on a pool thread after 500 ms. BeginInvoke moves it onto the form's own
        ' thread.
        Using New Dialogs().On("transstatus", Sub(form) Threading.Tasks.Task.Delay(500).ContinueWith(Sub() form.BeginInvoke(Sub() form.Close())))
            Dim reply = Send("status")
            Assert.Equal({"SUCCESS", transId}, {CStr(reply("status")), CStr(reply("transId"))})
        End Using
        ' The status query replaces the placeholder txn id with "req_" plus the service's transId.
        ' CInt matches the identity column's type.
        Assert.Equal("req_" & transId, Sql("RPOS7", "select MDTH_TXNID from MED_DIGITAL_TRAN_HISTORY where MDTH_TSID = @p0", CInt(tsid)))
    End Sub
End Class
