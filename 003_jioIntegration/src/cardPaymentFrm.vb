' Runs one card payment for the current counter when the form loads. It reads the counter's
' merchant and terminal ids and a pending transaction id from the database, encrypts a sale
' request with the first 16 characters of a token, and passes it to PlugNPlay.doTransaction. The
' reply arrives through onResponse into responseData, which is polled for about a minute; if none
' arrives, a status query runs on a worker thread that writes statusRes, retried while the reply
' says "timed out". The chosen reply is parsed into the JSON text in commonFn.Res, logged in
' MED_DIGITAL_TRAN_HISTORY, and may be followed by a receipt dialog.
Imports System.Threading
Imports JioMoneyWinSDK
Imports Newtonsoft.Json.Linq

Public Class cardPaymentFrm
    Implements IMPOS
    ''' <summary>
    ''' Holds the raw reply passed to onResponse; an empty string means no reply has arrived yet,
    ''' and any non-empty value ends the polling wait.
    ''' </summary>
    Dim responseData As String = ""
    ''' <summary>
    ''' Counts the one-second sleeps of the wait. It is a class-level field, so cardPaymentSub does
    ''' not reset it between calls on the same form instance.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Written by WorkerThreadMethod. The main thread reads it only after Join reports that the
    ''' worker has finished.
    ''' </summary>
    Dim statusRes As String
    ''' <summary>
    ''' Encrypted request text shared with WorkerThreadMethod. It is reassigned to the status query
    ''' before any worker thread starts.
    ''' </summary>
    Dim encData As String
    ''' <summary>
    ''' Counter row from JIO_INTG_DTL. Column 0 is used as the merchant id and column 1 as the
    ''' terminal id, both here and on the worker thread.
    ''' </summary>
    Dim rs As New DataTable
    ''' <summary>
    ''' Shows the form, runs the whole payment synchronously on the UI thread, then closes. The
    ''' outcome is left in commonFn.Res rather than returned to the form's caller.
    ''' </summary>
    Private Sub cardPaymentFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Show()
        cardPaymentSub()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Callback from the SDK once this form is registered through pnp1.onResponse. It only stores
    ''' the reply; the polling loop in cardPaymentSub picks it up.
    ''' </summary>
    Public Sub onResponse(ByVal response As String) Implements JioMoneyWinSDK.IMPOS.onResponse
        responseData = response
    End Sub

    ''' <summary>
    ''' Sends the status query of type 1003 with the same merchant and terminal ids and payment
    ''' amount. Runs on its own thread so the caller can bound it with Join and a 60-second timeout.
    ''' </summary>
    Private Sub WorkerThreadMethod(ByVal obj As Object)
        Dim pnp As New PlugNPlay
        statusRes = pnp.doTransaction(Trim(encData), rs.Rows(0)(0), rs.Rows(0)(1), commonFn.paymentAmount, 1003, "PROD", Nothing)
    End Sub

    ''' <summary>
    ''' Doubles each apostrophe so a value can sit inside a single-quoted SQL literal, e.g. it's
    ''' becomes it''s. Nothing becomes an empty string.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns commonFn.Res only on the direct-reply path when no receipt dialog is shown. Every
    ''' other exit returns Nothing, and the outcome, when one is reached, is in commonFn.Res.
    ''' </summary>
    Public Function cardPaymentSub()
        Dim connObj As classConnection
        Dim connObj1 As classConnection
        Dim connObj2 As classConnection
        Dim request As String
        Dim merId As String
        Dim termId As String
        Dim respID As String
        Dim token As String
        Dim strRowStr As String
        Dim transId As String
        Dim respCode As String
        Dim resMsg As String
        Dim retry As Integer = 0


        ' Without a connection the method only shows a message box, and commonFn.Res is left
        ' unchanged.
        If IsInternetOn() Then

            InitApplicationPrep(PrdName)
            initializeConnectionObject(PrdName)
            ' IsOffline "true" together with IsServer "false" selects the classConnection overload
            ' that takes True. The three connections serve the config read, the history lookup and
            ' the history writes.
            If IsOffline = "true" And IsServer = "false" Then
                connObj = New classConnection(PrdName, True)
                connObj1 = New classConnection(PrdName, True)
                connObj2 = New classConnection(PrdName, True)
            Else
                connObj = New classConnection(PrdName)
                connObj1 = New classConnection(PrdName)
                connObj2 = New classConnection(PrdName)
            End If

            Dim tranDt As DataTable
            Dim pnp As New PlugNPlay
            Dim pnp1 As PlugNPlay = PlugNPlay.getInstance()

            Try
                ' Rows(0) throws if the counter has no configuration row; the exception goes to
                ' the Catch below.
                rs = connObj.GetDataTable("select * from JIO_INTG_DTL where counter_name = '" & SqlText(cntrName) & "'", Nothing)
                merId = rs.Rows(0)(0)
                termId = rs.Rows(0)(1)
                ' Looks up the counter's placeholder row, whose MDTH_TXNID is the literal
                ' 'request'. Its MDTH_TSID becomes originatedTransactionId, and every later path
                ' renames that placeholder so it no longer matches.
                tranDt = connObj1.GetDataTable("select MDTH_TSID from MED_DIGITAL_TRAN_HISTORY where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(commonFn.cntrName) & "'", Nothing)
                uniqueId = tranDt.Rows(0)(0)
                Dim jioIntgObj As New jioIntegrationClass
                token = jioIntgObj.GetToken()
                request = "requestType=1001&imei=111111111111111&amount=" & paymentAmount & "&transactionType=sale&totalAmount=" & paymentAmount & "&mid=" & merId & "&tid=" & termId & "&dibUserName=mPOSSDK&mobileId=1111111111111111111111&version=V2&merchantInstitutionId=YOUR_MERCHANT_INSTITUTION_ID&originatedTransactionId=" & uniqueId
                ' The first 16 characters of the token are the key. A shorter token makes
                ' Substring throw, which the Catch logs.
                encData = EnCrypt(Trim(request), token.Substring(0, 16))
                ' The return value is replaced by responseData further down, so the reply
                ' delivered to onResponse is the one that decides the outcome.
                Dim retCardPaymentRes = pnp.doTransaction(Trim(encData), merId, termId, paymentAmount, 1001, "PROD", Nothing)

                ' Registers this form with the shared SDK instance so its reply reaches
                ' onResponse.
                pnp1.onResponse(Me)
                ' With i starting at 0, the loop exits after the 66th sleep, when i reaches 66, so
                ' the wait lasts about 66 seconds unless a reply comes first.
                While responseData = ""
                    Thread.Sleep(1000)
                    i = i + 1
                    If i > 65 Then
                        Exit While
                    End If
                End While

                retCardPaymentRes = responseData
                ' No callback reply within the wait, so the outcome is fetched with a status query
                ' (request type 1003) for the same originatedTransactionId.
                If retCardPaymentRes = "" Or retCardPaymentRes = Nothing Then
                    request = "requestType=1003&mid=" & merId & "&tid=" & termId & "&version=V2&originatedTransactionId=" & uniqueId
                    encData = EnCrypt(Trim(request), token.Substring(0, 16))
                    Dim t As Thread = New Thread(AddressOf WorkerThreadMethod)

                    ' Each pass starts a new worker. The loop repeats only while the reply
                    ' contains "timed out" and retry is below 3, so retry goes 0, 1, 2, 3 and at
                    ' most four queries are sent.
                    While True
                        t = New Thread(AddressOf WorkerThreadMethod)
                        t.Start()
                        ' A worker that does not finish within 60 seconds ends the payment as "no
                        ' response from server".
                        If Not t.Join(New TimeSpan(0, 0, 60)) Then
                            t.Abort()
                            commonFn.Res = "{""status"":""failed"",""message"":""no response from server"",""PaymentType"":""JioMoney Card"",""TxnId"":"""",""RefNo"":"""",""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"

                            Dim connTran As classConnection

                            If IsOffline = "true" And IsServer = "false" Then
                                connTran = New classConnection(PrdName, True)
                            Else
                                connTran = New classConnection(PrdName)
                            End If
                            InitApplicationPrep(PrdName)

                            initializeConnectionObject(PrdName)

                            ' Logs a status-0 row and renames the counter's placeholder row, so
                            ' the next run does not find this transaction's 'request' row.
                            connTran.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Card','no response from server','','" & SqlText(paymentAmount) & "',0,'no response from server','P'," & txnTypeCode & ")", True)
                            connTran.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'no response from server' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)
                            Me.Close()
                            Exit Function
                        End If

                        If Not (statusRes.ToLower.Contains("timed out") And retry < 3) Then
                            Exit While
                        End If
                        retry = retry + 1
                        t.Abort()
                    End While

                    ' A reply that still says "timed out" after the three retries is recorded as no
                    ' response; any other reply, the fourth included, is parsed below.
                    If statusRes.ToLower.Contains("timed out") Then
                        t.Abort()
                        commonFn.Res = "{""status"":""failed"",""message"":""no response from server"",""PaymentType"":""JioMoney Wallet"",""TxnId"":"""",""RefNo"":"""",""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"

                        Dim connTran As classConnection

                        If IsOffline = "true" And IsServer = "false" Then

                            connTran = New classConnection(PrdName, True)
                        Else
                            connTran = New classConnection(PrdName)
                        End If


                        InitApplicationPrep(PrdName)


                        initializeConnectionObject(PrdName)

                        connTran.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Card','no response from server','','" & SqlText(paymentAmount) & "',0,'no response from server','P'," & txnTypeCode & ")", True)
                        connTran.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'no response from server' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)
                        Me.Close()
                        Exit Function
                    End If

                    ' The "result" token is turned back into JSON text and parsed as an array. Its
                    ' first element carries the response code and message.
                    Dim respObj As JObject = JObject.Parse(statusRes)
                    Dim res1 As String = respObj.SelectToken("result").ToString
                    Dim resArr As JArray = JArray.Parse(res1)
                    Dim resObj2 As JToken = resArr.First
                    ' These tests search the whole raw reply, not only the first element. If
                    ' neither key appears, respCode stays Nothing.
                    If statusRes.Contains("responseCode") Then
                        respCode = resObj2("responseCode").ToString
                    ElseIf statusRes.Contains("messageCode") Then
                        respCode = resObj2("messageCode").ToString
                    Else
                        respCode = Nothing
                    End If

                    ' Any code outside these six counts as success. Its transaction id comes from
                    ' the third array element (index 2), and issuerData is preferred over rrefNo
                    ' when the reply mentions it.
                    If respCode <> "0200" And respCode <> "9999" And respCode <> "5112" And respCode <> "RPSL_NAVI_BUS_NOT_FOUND_001" And respCode <> "RPSL_NAVI_TCH_APP_ERR_001" And respCode <> "RPSL_NAVI_BUS_AUTH_ERR_001" Then
                        Dim tranObj As JToken = resArr(2)

                        transId = tranObj("transid").ToString
                        If statusRes.Contains("issuerData") Then
                            respID = tranObj("issuerData").ToString
                        Else
                            respID = tranObj("rrefNo").ToString
                        End If
                        commonFn.sendNotf = respID
                    End If


                    resMsg = resObj2("message").ToString

                    If respCode <> "RPSL_NAVI_BUS_NOT_FOUND_001" And respCode <> "RPSL_NAVI_TCH_APP_ERR_001" And respCode <> "RPSL_NAVI_BUS_AUTH_ERR_001" And respCode <> "0200" And respCode <> "9999" And respCode <> "5112" Then
                        ' With smsConfig "1", success is reported as statusCode 102 and a message
                        ' box appears; otherwise it is 100. Failure is always 101.
                        If smsConfig = "1" Then
                            commonFn.Res = "{""status"":""success"",""statusCode"":""102"",""message"":""" & resMsg & """,""PaymentType"":""JioMoney Card"",""TxnId"":""" & transId & """,""RefNo"":""" & respID & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                            MsgBox("Payment Successful!", , "JM-Wallet")
                        Else
                            commonFn.Res = "{""status"":""success"",""statusCode"":""100"",""message"":""" & resMsg & """,""PaymentType"":""JioMoney Card"",""TxnId"":""" & transId & """,""RefNo"":""" & respID & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"

                        End If
                    Else
                        commonFn.Res = "{""status"":""failed"",""statusCode"":""101"",""message"":""" & resMsg & """,""PaymentType"":""JioMoney Card"",""TxnId"":""" & transId & """,""RefNo"":""" & respID & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"

                        ' Either token error removes the counter's row from JIO_INTG_DTL.
                        If resMsg.Contains("Invalid token") Or resMsg.Contains("Allowable number of retries using same token exceeded") Then
                            connObj.ExecuteQryUHE("delete from jio_intg_dtl where counter_name = '" & SqlText(cntrName) & "'", True)
                        End If
                    End If

                    ' Only 0200, 9999 and 5112 skip this branch. The three RPSL codes, though
                    ' reported as failed above, still get a status-1 history row and a token
                    ' update.
                    If String.Compare(respCode, "0200") <> 0 And String.Compare(respCode, "9999") <> 0 And String.Compare(respCode, "5112") <> 0 Then
                        Dim newToken As String
                        newToken = Decrypt(respObj.SelectToken("newToken"), token.Substring(0, 16))

                        merId = rs.Rows(0)(0)
                        connObj2.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Wallet','" & SqlText(transId) & "','" & SqlText(respID) & "','" & SqlText(paymentAmount) & "',1,'" & SqlText(statusRes) & "','P'," & txnTypeCode & ")", True)
                        ' The placeholder is renamed with the transaction id, e.g. transid "T1"
                        ' gives "req_T1".
                        strRowStr = "req_" & transId
                        connObj2.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = '" & SqlText(strRowStr) & "' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "'", True)
                        Dim jio As New jioIntegrationClass
                        ' Passes the full reply text to SetNewToken.
                        jio.SetNewToken(statusRes)
                    Else
                        connObj2.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Wallet','transaction failed','','" & SqlText(paymentAmount) & "',0,'" & SqlText(statusRes) & "','P'," & txnTypeCode & ")", True)
                        connObj2.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'transaction failed' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)

                    End If
                    Me.Visible = False

                    Dim sentRecpt As New sendReceiptFrm

                    ' The receipt dialog appears only for the success codes with smsConfig "1".
                    ' Known contact fields are prefilled and locked.
                    If respCode <> "RPSL_NAVI_BUS_NOT_FOUND_001" And respCode <> "RPSL_NAVI_TCH_APP_ERR_001" And respCode <> "RPSL_NAVI_BUS_AUTH_ERR_001" And respCode <> "0200" And respCode <> "9999" And respCode <> "5112" Then
                        If smsConfig = "1" Then
                            If mail <> "" Then
                                sentRecpt.mailText.Text = mail
                                sentRecpt.mailText.Enabled = False
                            End If
                            If phno <> "" Then
                                sentRecpt.phnoText.Text = phno
                                sentRecpt.phnoText.Enabled = False
                            End If
                            sentRecpt.ShowDialog()
                            sentRecpt.Dispose()
                        End If
                    End If
                    t.Abort()
                    ' Ends the status-query path, so the direct-reply handling below runs only
                    ' when the callback delivered a reply.
                    Exit Function
                End If

                ' Direct reply: the same result-array layout, but transid and rrefNo are taken
                ' from the first element.
                Dim respObj1 As JObject = JObject.Parse(retCardPaymentRes)
                Dim res2 As String = respObj1.SelectToken("result").ToString
                Dim resArr1 As JArray = JArray.Parse(res2)
                Dim resObj21 As JToken = resArr1.First
                respCode = resObj21("responseCode").ToString
                If respCode <> "0200" And respCode <> "9999" And respCode <> "5112" Then
                    respID = resObj21("rrefNo").ToString
                    transId = resObj21("transid").ToString
                    commonFn.sendNotf = respID
                End If
                resMsg = resObj21("message").ToString
                ' On this path only "0000" counts as success; every other code, including unknown
                ' ones, is reported as failed.
                If respCode = "0000" Then

                    commonFn.Res = "{""status"":""success"",""statusCode"":""100"",""message"":""" & resMsg & """,""PaymentType"":""JioMoney Card"",""TxnId"":""" & transId & """,""RefNo"":""" & respID & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                    MsgBox("Payment Successful!", , "JM-CC/DC")
                Else
                    commonFn.Res = "{""status"":""failed"",""statusCode"":""101"",""message"":""" & resMsg & """,""PaymentType"":""JioMoney Card"",""TxnId"":""" & transId & """,""RefNo"":""" & respID & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                    ' Only "Invalid token" clears the counter row here, unlike the status path,
                    ' which also checks the retries-exceeded message.
                    If resMsg.Contains("Invalid token") Then
                        connObj.ExecuteQryUHE("delete from jio_intg_dtl where counter_name = '" & SqlText(cntrName) & "'", True)
                    End If
                End If

                ' Same split as the status path: every code except 0200, 9999 and 5112 gets a
                ' status-1 row, a renamed placeholder and a token update.
                If String.Compare(respCode, "0200") <> 0 And String.Compare(respCode, "9999") <> 0 And String.Compare(respCode, "5112") <> 0 Then
                    Dim newToken As String
                    newToken = Decrypt(respObj1.SelectToken("newToken"), token.Substring(0, 16))
                    connObj2.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Card','" & SqlText(transId) & "','" & SqlText(respID) & "','" & SqlText(paymentAmount) & "',1,'" & SqlText(retCardPaymentRes) & "','P'," & txnTypeCode & ")", True)
                    strRowStr = "req_" & transId
                    connObj2.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = '" & SqlText(strRowStr) & "' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "'", True)
                    Dim jio As New jioIntegrationClass
                    jio.SetNewToken(retCardPaymentRes)
                Else
                    connObj2.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Card','transaction failed','','" & SqlText(paymentAmount) & "',0,'" & SqlText(retCardPaymentRes) & "','P'," & txnTypeCode & ")", True)
                    connObj2.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'transaction failed' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)

                End If
                Me.Visible = False

                Dim sendRecpt As New sendReceiptFrm
                ' The receipt dialog needs both "0000" and smsConfig "1". That path ends without a
                ' Return, so the function yields Nothing there.
                If respCode = "0000" And commonFn.smsConfig = "1" Then
                    If mail <> "" Then
                        sendRecpt.mailText.Text = mail
                        sendRecpt.mailText.Enabled = False
                    End If
                    If phno <> "" Then
                        sendRecpt.phnoText.Text = phno
                        sendRecpt.phnoText.Enabled = False
                    End If
                    sendRecpt.ShowDialog()
                    sendRecpt.Dispose()
                Else
                    Return commonFn.Res
                End If
            Catch ex As Exception
                ' Any failure, such as a missing row, unparsable JSON or an absent token, is
                ' logged here. commonFn.Res keeps whatever it held when the exception occurred.
                ErrorHandler.WriteErrorLog(ex.Message, False, "cardPaymentFrm", "", True)
            End Try

        Else
            MsgBox("Internet is mandatory.Please check if you are connected to the internet!")
        End If
    End Function


End Class
