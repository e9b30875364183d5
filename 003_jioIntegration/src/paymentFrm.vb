Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Newtonsoft.Json.Linq
Imports JioMoneyWinSDK
Public Class paymentFrm
    Dim obj1 As New PlugNPlay
    Dim rs As New DataTable
    Dim uidRs As New DataTable
    Dim barcode As String
    Dim amount As Double
    Dim tokenAct, barcodeVal, amountVal, requestData, encData, resText, mid, tid, newTok, responseThread, statusRes As String
    Dim isStatusCheck As Boolean
    ''' <summary>
    ''' Doubles every single quote so the value can be placed inside a single-quoted SQL literal;
    ''' for example O'Neil becomes O''Neil. Every query in this form builds its text by
    ''' concatenation and passes strings through this helper.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
    ''' <summary>
    ''' Proceeds only when IsInternetOn reports a connection. RadioButton1 hides this form and shows
    ''' cardPaymentFrm modally. RadioButton2 replaces the choice controls with the barcode and
    ''' amount entry fields. Both checks are independent, so each checked option runs its own block.
    ''' </summary>
    Private Sub proceed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles proceed.Click
        If IsInternetOn() = True Then
            Dim obj As New cardPaymentFrm
            If RadioButton1.Checked = True Then
                Me.Visible = False
                obj.ShowDialog()
                obj.Dispose()
            End If

            If RadioButton2.Checked = True Then
                proceed.Visible = False
                heading.Text = "  Please enter following details"
                RadioButton1.Visible = False
                RadioButton2.Visible = False
                barcodeLbl.Visible = True
                amountLbl.Visible = True
                barcodeText.Visible = True
                amountText.Visible = True
                submit.Visible = True
                cancel.Visible = True
                barcodeText.Select()
            End If
        Else
            MsgBox("Internet is mandatory.Please check if you are connected to the internet!")
            ' With no connection, Res is set to a failed JSON result that carries billNo, phno,
            ' mail and paymentAmount, with empty TxnId and RefNo.
            Res = "{""status"":""failed"",""message"":""Internet is mandatory.Please check if you are connected to the internet!"",""PaymentType"":""JioMoney Wallet"",""TxnId"":"""",""RefNo"":"""",""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
        End If
    End Sub
    ''' <summary>
    ''' Runs on a background thread started by submit_Click and ignores its argument. It reads its
    ''' inputs from encData, amountVal and the first row of rs, so these must be set before the
    ''' thread starts. isStatusCheck selects request type 1004, the sale whose reply goes to
    ''' responseThread, or request type 1003, the status query whose reply goes to statusRes. Each
    ''' type matches the requestType field inside the encrypted payload. The UI thread reads those
    ''' fields only after Join returns True.
    ''' </summary>
    Private Sub WorkerThreadMethod(ByVal obj As Object)
        If isStatusCheck = False Then
            Dim obj1 As New PlugNPlay
            responseThread = obj1.doTransaction(Trim(encData), rs.Rows(0)(0), rs.Rows(0)(1), amountVal, 1004, "PROD", Nothing)
        Else
            Dim obj1 As New PlugNPlay
            statusRes = obj1.doTransaction(Trim(encData), rs.Rows(0)(0), rs.Rows(0)(1), amountVal, 1003, "PROD", Nothing)
        End If
    End Sub
    ''' <summary>
    ''' Sends a wallet sale for the scanned barcode and amount, then records the outcome. The result
    ''' is written to Res, logged in MED_DIGITAL_TRAN_HISTORY, and may lead to a receipt dialog. The
    ''' sale runs on a worker thread with a 60-second wait. If no reply arrives in that time, the
    ''' sale is abandoned and a status query for the same originating id takes its place.
    ''' </summary>
    Private Sub submit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles submit.Click
        Dim counter As Integer = 0
        If IsInternetOn() = True Then
            InitApplicationPrep(PrdName)
            Call initializeConnectionObject(PrdName)
            Dim connection As classConnection = Nothing
            Dim conn1 As classConnection = Nothing
            Dim conn2 As classConnection = Nothing
            ' IsOffline and IsServer are compared as the strings "true" and "false". Only the
            ' offline, non-server combination builds connections with the extra True argument.
            If IsOffline = "true" And IsServer = "false" Then
                connection = New classConnection(PrdName, True)
                conn1 = New classConnection(PrdName, True)
                conn2 = New classConnection(PrdName, True)
            Else
                connection = New classConnection(PrdName)
                conn1 = New classConnection(PrdName)
                conn2 = New classConnection(PrdName)
            End If
            Dim obj1 As PlugNPlay = Nothing
            obj1 = PlugNPlay.getInstance
            Try
                ' Row 0 of JIO_INTG_DTL for this counter supplies mid in column 0 and tid in
                ' column 1. If the counter has no row, Rows(0) throws, and the Catch logs it
                ' before the barcode is even checked.
                rs = connection.GetDataTable("select * from JIO_INTG_DTL where counter_name = '" & SqlText(cntrName) & "'", Nothing)
                Dim mid As String = rs.Rows(0)(0)
                Dim tid As String = rs.Rows(0)(1)
                ' The counter's history row whose MDTH_TXNID is the literal 'request' holds the
                ' MDTH_TSID. That value is sent as originatedTransactionId. Each outcome path
                ' below renames that row, so a later lookup will not find the same pending row
                ' again.
                uidRs = conn1.GetDataTable("select MDTH_TSID from MED_DIGITAL_TRAN_HISTORY where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "'", Nothing)
                uniqueId = uidRs.Rows(0)(0)
                Dim obj2 As New jioIntegrationClass
                tokenAct = obj2.GetToken()
                barcodeVal = barcodeText.Text
                If barcodeVal = "" Then
                    MsgBox("Barcode cannot be empty!")
                    barcodeText.Select()
                    Exit Sub
                End If
                amountVal = amountText.Text
                requestData = "requestType=1004&mid=" + mid + "&tid=" + tid + "&imei=111111111111111&scanData=" + barcodeVal + "&transactionType=sale&amount=" + amountVal + "&version=V2&merchantInstitutionId=BPOS000012&originatedTransactionId=" + uniqueId
                ' The first 16 characters of the token are the key for EnCrypt, and the status
                ' request and Decrypt reuse the same key. A token shorter than 16 characters makes
                ' Substring throw, and the Catch handles it.
                encData = EnCrypt(Trim(requestData), tokenAct.Substring(0, 16))
                Dim t As New Threading.Thread(AddressOf WorkerThreadMethod)
                t.Start()
                ' Join blocks the UI thread for up to 60 seconds. A False result means the sale
                ' thread is still running, so it is aborted. The status path then asks about the
                ' same originatedTransactionId instead of sending a new sale.
                If t.Join(New TimeSpan(0, 0, 60)) = False Then
                    t.Abort()
                    Dim requestData1 As String = "requestType=1003&mid=" + mid + "&tid=" + tid + "&version=V2&originatedTransactionId=" + uniqueId
                    encData = EnCrypt(Trim(requestData1), tokenAct.Substring(0, 16))
                    ' This flag must be set before t2 starts so that WorkerThreadMethod sends
                    ' request type 1003 with the new encData.
                    isStatusCheck = True
                    Dim statusReply As String
                    Dim t2 As New Threading.Thread(AddressOf WorkerThreadMethod)
' This is the retry target. Each pass starts a fresh thread, because a finished Thread object
' cannot be restarted.
newTry:
                    t2 = New Threading.Thread(AddressOf WorkerThreadMethod)
                    t2.Start()
                    ' If a status query itself gets no reply within 60 seconds, the payment ends
                    ' as "no response from server". A status-0 row is written with the same text
                    ' as cancel_Click, the 'request' row is renamed, and the form closes.
                    If t2.Join(New TimeSpan(0, 0, 60)) = False Then
                        t2.Abort()
                        Res = "{""status"":""failed"",""message"":""no response from server"",""PaymentType"":""JioMoney Wallet"",""TxnId"":"""",""RefNo"":"""",""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                        If IsOffline = "true" And IsServer = "false" Then
                            conn2 = New classConnection(PrdName, True)
                        Else
                            conn2 = New classConnection(PrdName)
                        End If
                        InitApplicationPrep(PrdName)
                        Call initializeConnectionObject(PrdName)
                        conn2.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Wallet','user cancelled payment','','" & SqlText(paymentAmount) & "',0,'user cancelled payment','P'," & txnTypeCode & ")", True)
                        conn2.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'no response from server' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)
                        Me.Close()
                        Exit Sub
                    Else
                        statusReply = statusRes
                        ' A reply containing "timed out" is retried while counter is below 3. That
                        ' allows at most four status queries: counter goes 0→1, 1→2 and 2→3 on the
                        ' first three timed-out replies.
                        If statusReply.ToLower.Contains("timed out") And counter < 3 Then
                            counter += 1
                            t2.Abort()
                            GoTo newTry
                        End If
                        ' Once three retries have been used, the reply to the fourth query leads
                        ' here whatever its content. It is then recorded as no response, exactly
                        ' like the Join timeout above.
                        If counter >= 3 Then
                            t2.Abort()
                            Res = "{""status"":""failed"",""message"":""no response from server"",""PaymentType"":""JioMoney Wallet"",""TxnId"":"""",""RefNo"":"""",""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                            If IsOffline = "true" And IsServer = "false" Then
                                conn2 = New classConnection(PrdName, True)
                            Else
                                conn2 = New classConnection(PrdName)
                            End If
                            InitApplicationPrep(PrdName)
                            Call initializeConnectionObject(PrdName)
                            conn2.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Wallet','user cancelled payment','','" & SqlText(paymentAmount) & "',0,'user cancelled payment','P'," & txnTypeCode & ")", True)
                            conn2.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'no response from server' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)
                            Me.Close()
                            Exit Sub
                        End If
                    End If
                    ' The status reply is a JSON object whose "result" field is re-parsed as an
                    ' array. The first element carries the code and message. The code is read from
                    ' responseCode or, failing that, messageCode. The presence check runs against
                    ' the whole reply text.
                    Dim jsonTrans1 As JObject = JObject.Parse(statusReply)
                    Dim resAr As String = CType(jsonTrans1.SelectToken("result"), JToken).ToString
                    Dim jar1 As JArray = JArray.Parse(resAr)
                    Dim reData1 As JToken = jar1.First
                    Dim resCode As String
                    Dim txnIdStat As String
                    Dim rrnStat As String
                    If statusReply.Contains("responseCode") Then
                        resCode = reData1("responseCode").ToString
                    ElseIf statusReply.Contains("messageCode") Then
                        resCode = reData1("messageCode").ToString
                    Else
                        ' If the reply has neither key, resCode stays Nothing. VB compares Nothing
                        ' as an empty string, so such a reply passes every <> test below and takes
                        ' the success branch.
                        resCode = Nothing
                    End If
                    ' Exactly five codes count as failure: 0200, 9999 and the three RPSL_NAVI
                    ' codes; any other code counts as success. For example, a code of 0000 reaches
                    ' this block, while 9999 skips it. On success, the third array element (index
                    ' 2) supplies transid and either issuerData or rrefNo. Fewer than three
                    ' elements makes the index throw into the Catch.
                    If resCode <> "0200" And resCode <> "9999" And resCode <> "RPSL_NAVI_BUS_NOT_FOUND_001" And resCode <> "RPSL_NAVI_TCH_APP_ERR_001" And resCode <> "RPSL_NAVI_BUS_AUTH_ERR_001" Then
                        Dim statData As JToken = jar1(2)
                        txnIdStat = statData("transid").ToString
                        If statusReply.Contains("issuerData") Then
                            rrnStat = statData("issuerData").ToString
                        Else
                            rrnStat = statData("rrefNo").ToString
                        End If
                        ' The reference number is also stored in the shared sendNotf.
                        sendNotf = rrnStat
                    End If
                    Dim resMess2 As String = reData1("message").ToString
                    ' When smsConfig is "1", success uses statusCode 102 and shows a message box;
                    ' otherwise it uses 100. Failure uses 101. On failure txnIdStat and rrnStat
                    ' were never assigned, so they concatenate as empty strings.
                    If resCode <> "RPSL_NAVI_BUS_NOT_FOUND_001" And resCode <> "RPSL_NAVI_TCH_APP_ERR_001" And resCode <> "RPSL_NAVI_BUS_AUTH_ERR_001" And resCode <> "0200" And resCode <> "9999" Then
                        If smsConfig = "1" Then
                            Res = "{""status"":""success"",""statusCode"":""102"",""message"":""" & resMess2 & """,""PaymentType"":""JioMoney Wallet"",""TxnId"":""" & txnIdStat & """,""RefNo"":""" & rrnStat & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                            MsgBox("Payment Successful!", MsgBoxStyle.OkOnly, "JM-Wallet")
                        Else
                            Res = "{""status"":""success"",""statusCode"":""100"",""message"":""" & resMess2 & """,""PaymentType"":""JioMoney Wallet"",""TxnId"":""" & txnIdStat & """,""RefNo"":""" & rrnStat & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                        End If
                    Else
                        Res = "{""status"":""failed"",""statusCode"":""101"",""message"":""" & resMess2 & """,""PaymentType"":""JioMoney Wallet"",""TxnId"":""" & txnIdStat & """,""RefNo"":""" & rrnStat & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                        ' Either token error deletes this counter's JIO_INTG_DTL row. The next
                        ' submit then finds no mid/tid row and fails at the lookup until the row
                        ' is provided again.
                        If resMess2.Contains("Invalid token") Or resMess2.Contains("Allowable number of retries using same token exceeded") Then
                            connection.ExecuteQryUHE("delete from jio_intg_dtl where counter_name = '" & SqlText(cntrName) & "'", True)
                        End If
                    End If
                    ' On success, a status-1 row is written with the transaction id, the reference
                    ' and the full reply. The 'request' row is renamed to "req_" plus the id; for
                    ' example, transid T42 gives req_T42. SetNewToken then receives the whole
                    ' reply.
                    If resCode <> "RPSL_NAVI_BUS_NOT_FOUND_001" And resCode <> "RPSL_NAVI_TCH_APP_ERR_001" And resCode <> "RPSL_NAVI_BUS_AUTH_ERR_001" And resCode <> "0200" And resCode <> "9999" Then
                        newTok = Decrypt(jsonTrans1.SelectToken("newToken"), tokenAct.Substring(0, 16))
                        mid = rs.Rows(0)(0)
                        conn2.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Wallet','" & SqlText(txnIdStat) & "','" & SqlText(rrnStat) & "','" & SqlText(paymentAmount) & "',1,'" & SqlText(statusReply) & "','P'," & txnTypeCode & ")", True)
                        Dim newTxnId As String = "req_" & txnIdStat
                        conn2.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = '" & SqlText(newTxnId) & "' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "'", True)
                        Dim objNewTok As New jioIntegrationClass
                        objNewTok.SetNewToken(statusReply)
                    Else
                        ' On failure, a status-0 row is written with empty id and reference, and
                        ' the 'request' row becomes 'transaction failed'. The token is renewed
                        ' only for the three RPSL_NAVI codes. For example,
                        ' RPSL_NAVI_TCH_APP_ERR_001 renews it, while 0200 or 9999 does not.
                        conn2.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Wallet','','','" & SqlText(paymentAmount) & "',0,'" & SqlText(statusReply) & "','P'," & txnTypeCode & ")", True)
                        conn2.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'transaction failed' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)
                        ' A failure reply carries the terminal's new token too.
                        If String.Compare(resCode, "0200") <> 0 And String.Compare(resCode, "9999") <> 0 Then Call New jioIntegrationClass().SetNewToken(statusReply)
                    End If
                    Me.Visible = False
                    Dim objReceiptMail2 As New sendReceiptFrm
                    ' The receipt dialog opens only for a successful payment when smsConfig is
                    ' "1". A non-empty mail or phone number is pre-filled and locked.
                    If resCode <> "RPSL_NAVI_BUS_NOT_FOUND_001" And resCode <> "RPSL_NAVI_TCH_APP_ERR_001" And resCode <> "RPSL_NAVI_BUS_AUTH_ERR_001" And resCode <> "0200" And resCode <> "9999" And smsConfig = "1" Then
                        If mail <> "" Then
                            objReceiptMail2.mailText.Text = mail
                            objReceiptMail2.mailText.Enabled = False
                        End If
                        If phno <> "" Then
                            objReceiptMail2.phnoText.Text = phno
                            objReceiptMail2.phnoText.Enabled = False
                        End If
                        objReceiptMail2.ShowDialog()
                        objReceiptMail2.Dispose()
                    End If
                    ' Exit Sub here keeps the status-path outcome from falling through into the
                    ' sale-reply handling below.
                    t2.Abort()
                    Exit Sub
                End If
                ' From here on, the sale thread finished within 60 seconds and responseThread
                ' holds its reply. Unlike the status reply, the sale reply keeps txnId and
                ' issuerData or rrefNo in the first array element. It must contain responseCode,
                ' or ToString on the missing token throws into the Catch.
                t.Abort()
                resText = responseThread
                Dim jsonTrans As JObject = JObject.Parse(resText)
                Dim resArr As String = CType(jsonTrans.SelectToken("result"), JToken).ToString
                Dim jArr As JArray = JArray.Parse(resArr)
                Dim reaData As JToken = jArr.First
                Dim resultCode As String = reaData("responseCode").ToString
                Dim txnIdStatus As String
                Dim rrnStatus As String
                ' Codes 0200 and 9999 skip reading the transaction id and reference, which then
                ' concatenate as empty strings in Res.
                If resultCode <> "0200" And resultCode <> "9999" Then
                    txnIdStatus = reaData("txnId").ToString
                    If resText.Contains("issuerData") Then
                        rrnStatus = reaData("issuerData").ToString
                    Else
                        rrnStatus = reaData("rrefNo").ToString
                    End If
                    sendNotf = rrnStatus
                End If
                Dim resMess As String = reaData("message").ToString
                ' For a sale reply, only 0000 counts as success; any other code, including 0200
                ' and 9999, is a failure. For example, 0000 with smsConfig "1" gives statusCode
                ' 102. The same 0000 with any other smsConfig value gives 100.
                If resultCode = "0000" Then
                    If smsConfig = "1" Then
                        Res = "{""status"":""success"",""statusCode"":""102"",""message"":""" & resMess & """,""PaymentType"":""JioMoney Wallet"",""TxnId"":""" & txnIdStatus & """,""RefNo"":""" & rrnStatus & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                        MsgBox("Payment Successful!", MsgBoxStyle.OkOnly, "JM-Wallet")
                    Else
                        Res = "{""status"":""success"",""statusCode"":""100"",""message"":""" & resMess & """,""PaymentType"":""JioMoney Wallet"",""TxnId"":""" & txnIdStatus & """,""RefNo"":""" & rrnStatus & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                    End If
                Else
                    Res = "{""status"":""failed"",""statusCode"":""101"",""message"":""" & resMess & """,""PaymentType"":""JioMoney Wallet"",""TxnId"":""" & txnIdStatus & """,""RefNo"":""" & rrnStatus & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
                    ' Only the "Invalid token" message removes the counter's JIO_INTG_DTL row
                    ' here. The status path also reacts to the retry-limit message.
                    If resMess.Contains("Invalid token") Then
                        connection.ExecuteQryUHE("delete from jio_intg_dtl where counter_name = '" & SqlText(cntrName) & "'", True)
                    End If
                End If
                If resultCode = "0000" Then
                    newTok = Decrypt(jsonTrans.SelectToken("newToken"), tokenAct.Substring(0, 16))
                    mid = rs.Rows(0)(0)
                    ' On success, the history handling matches the status path but stores the sale
                    ' reply. For example, txnId T7 renames the 'request' row to req_T7 before
                    ' SetNewToken runs.
                    conn2.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Wallet','" & SqlText(txnIdStatus) & "','" & SqlText(rrnStatus) & "','" & SqlText(paymentAmount) & "',1,'" & SqlText(resText) & "','P'," & txnTypeCode & ")", True)
                    Dim newTxnId As String = "req_" & txnIdStatus
                    conn2.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = '" & SqlText(newTxnId) & "' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "'", True)
                    Dim objNewTok As New jioIntegrationClass
                    objNewTok.SetNewToken(resText)
                Else
                    ' On failure, the reply message is stored as MDTH_TXNID and the 'request' row
                    ' becomes 'transaction failed'. The next step renews the token for every
                    ' non-0000 code except 0200 and 9999.
                    conn2.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Wallet','" & SqlText(resMess) & "','','" & SqlText(paymentAmount) & "',0,'" & SqlText(resText) & "','P'," & txnTypeCode & ")", True)
                    conn2.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'transaction failed' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)
                    ' A declined payment's reply carries the terminal's new token too.
                    If String.Compare(resultCode, "0200") <> 0 And String.Compare(resultCode, "9999") <> 0 Then Call New jioIntegrationClass().SetNewToken(resText)
                End If
                Me.Visible = False
                Dim objReceiptMail As New sendReceiptFrm
                ' As in the status path, the receipt dialog appears only for success with
                ' smsConfig "1", after this form has been hidden.
                If resultCode = "0000" And smsConfig = "1" Then
                    If mail <> "" Then
                        objReceiptMail.mailText.Text = mail
                        objReceiptMail.mailText.Enabled = False
                    End If
                    If phno <> "" Then
                        objReceiptMail.phnoText.Text = phno
                        objReceiptMail.phnoText.Enabled = False
                    End If
                    objReceiptMail.ShowDialog()
                    objReceiptMail.Dispose()
                End If
            Catch ex As Exception
                ' Any exception from these steps, such as a missing row, a short token or
                ' malformed JSON, is only logged. Res keeps whatever value it had before, and no
                ' history row is written for that attempt.
                ErrorHandler.WriteErrorLog(ex.Message, False, "paymentFrm", "", True)
            End Try
        Else
            MsgBox("Internet is mandatory.Please check if you are connected to the internet!")
            ' This is the same failed result as in proceed_Click when there is no connection.
            Res = "{""status"":""failed"",""message"":""Internet is mandatory.Please check if you are connected to the internet!"",""PaymentType"":""JioMoney Wallet"",""TxnId"":"""",""RefNo"":"""",""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
        End If
    End Sub
    Private Sub paymentFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F6 submits and F7 closes the form. Passing Nothing for sender and e works because
        ' submit_Click uses neither.
        If e.KeyCode = Keys.F6 Then
            Call submit_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F7 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' The form opens straight into barcode and amount entry, with the proceed button and option
    ''' buttons hidden.
    ''' </summary>
    Private Sub paymentFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        proceed.Visible = False
        RadioButton1.Visible = False
        RadioButton2.Visible = False
        barcodeLbl.Visible = True
        amountLbl.Visible = True
        barcodeText.Visible = True
        amountText.Visible = True
        submit.Visible = True
        cancel.Visible = True
        barcodeText.Select()
    End Sub
    Private Sub barcodeText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles barcodeText.KeyDown
        ' Enter or F6 in the barcode box submits and F7 closes, so a scanner that ends its input
        ' with Enter sends the payment straight away.
        If e.KeyCode = Keys.Enter Then
            Call submit_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F6 Then
            Call submit_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F7 Then
            Me.Close()
        End If
    End Sub
    Private Sub cancel_Click(sender As Object, e As EventArgs) Handles cancel.Click
        ' A cancel sets Res to a failed result. It writes a status-0 history row marked 'user
        ' cancelled payment' and renames the pending 'request' row to 'transaction cancelled', so
        ' the next submit reads a fresh pending row.
        Res = "{""status"":""failed"",""message"":""payment cancelled by user"",""PaymentType"":""JioMoney Wallet"",""TxnId"":"""",""RefNo"":"""",""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & paymentAmount & """}"
        Dim conn1 As classConnection = Nothing
        If IsOffline = "true" And IsServer = "false" Then
            conn1 = New classConnection(PrdName, True)
        Else
            conn1 = New classConnection(PrdName)
        End If
        InitApplicationPrep(PrdName)
        Call initializeConnectionObject(PrdName)
        conn1.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" & SqlText(cntrName) & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Wallet','user cancelled payment','','" & SqlText(paymentAmount) & "',0,'user cancelled payment','P'," & txnTypeCode & ")", True)
        conn1.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'transaction cancelled' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)
        Me.Close()
    End Sub
End Class
