Imports System.IO
Imports System.Data
Imports Newtonsoft.Json
Imports Newtonsoft
Imports Newtonsoft.Json.Linq
Imports System.Drawing


''' <summary>
''' Form that shows a payment QR code fetched from the gateway. It then polls the local database
''' once a second until the payment is confirmed, the gateway stops reporting it as pending, or the
''' user cancels. Each of those outcomes leaves a JSON result in commonFn.Res.
''' </summary>
Public Class paymentFrm
    ''' <summary>
    ''' Counts timer ticks since polling began, or since the gateway last answered "pending"; it
    ''' starts at 0.
    ''' </summary>
    Dim timeout As Integer
    Dim conn As classConnection
    Dim rs As New DataTable
    ''' <summary>
    ''' Transaction code from the gateway's request reply, used by the polling query, the status
    ''' checks and the history rows.
    ''' </summary>
    Dim txnId As String
    ''' <summary>
    ''' TSID of this counter's open 'request' history row; it is sent as invoice_id and returned as
    ''' BillNo on success.
    ''' </summary>
    Dim uniqueId As String
    Dim authToken As String
    ''' <summary>
    ''' Load sets this and the first Activated pass clears it, so the request is made once even
    ''' though Activated fires whenever the form regains focus.
    ''' </summary>
    Dim isLoaded As Boolean
    ''' <summary>
    ''' True means the close comes from the user and must be confirmed; the timer clears it just
    ''' before closing with a final result.
    ''' </summary>
    Dim isClosed As Boolean = True

    Private Sub paymentFrm_Activated(sender As System.Object, e As System.EventArgs) Handles Me.Activated
        Try
            If isLoaded Then
                If (commonFn.IsInternetOn()) Then
                    Dim Url As String = FinjaServer("FINJAGATEWAY", "https://pos-payment-qa.posgateway.example") & "/payments/finja/requestTransaction"

                    Dim jsonObj As New JObject
                    Dim Response As String
                    Dim conn As classConnection

                    ' Offline counters that are not the server open the connection with the extra
                    ' True flag; the other handlers pick their connection with the same test.
                    If (commonFn.IsServer = "false") And (commonFn.IsOffline = "true") Then
                        conn = New classConnection(commonFn.PrdName, True)
                    Else
                        conn = New classConnection(commonFn.PrdName)
                    End If
                    Dim dtUniqueId As DataTable = conn.GetDataTable("select MDTH_TSID from MED_DIGITAL_TRAN_HISTORY where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & commonFn.cntrName & "'")
                    ' Rows(0) throws when the counter has no 'request' row; the catch logs it, and
                    ' because the final reset of isLoaded is skipped, the next activation retries.
                    uniqueId = dtUniqueId.Rows(0)(0)
                    authToken = commonFn.getConfigValue(1004, commonFn.cntrName, "auth_token")
                    jsonObj.Add("amount", commonFn.paymentAmount)
                    jsonObj.Add("customer_id", commonFn.getCustId())
                    jsonObj.Add("device_name", commonFn.cntrName)
                    jsonObj.Add("invoice_id", uniqueId)

                    Response = commonFn.WRequest(Url, jsonObj.ToString(), authToken)
                    ' WRequest returns Nothing on failure; the form then stays on its loading
                    ' label with no timer running, and isLoaded is cleared so reactivating does
                    ' not resend.
                    If Response = Nothing Then
                        isLoaded = False
                        Exit Sub
                    Else

                        Dim jsonResp As JObject = JObject.Parse(Response)
                        Dim respToDevice As New JObject
                        ' Only code "200" counts as success; any other code stores a failed result
                        ' carrying the gateway's msg and leaves the form open without polling.
                        If (jsonResp.SelectToken("code") = "200") Then
                            Dim dataUrl As JObject = JObject.Parse(jsonResp.SelectToken("data").ToString())
                            txnId = dataUrl.SelectToken("txnCode").ToString
                            ' FromBase64String skips whitespace, so spaces are turned back into
                            ' '+' before decoding; otherwise the image bytes would come out wrong.
                            Dim qrBytes() As Byte = Convert.FromBase64String(dataUrl.SelectToken("qr_attachment").ToString.Replace(" ", "+"))
                            lblLoading.Visible = False
                            picQRCode.Image = Image.FromStream(New MemoryStream(qrBytes))
                            ' Records the gateway's tid and transaction code as PENDING; the tick
                            ' waits for a row with this code to reach FTD_STATUS '0'.
                            conn.ExecuteQryUHE("insert into FINJA_TXN_DTL values('" & dataUrl.SelectToken("tid").ToString().Replace("'", "''") & "','" & txnId.Replace("'", "''") & "','PENDING','')", True)
                            ' The success path reports this echoed amount, not
                            ' commonFn.paymentAmount.
                            txtAmount.Text = dataUrl.SelectToken("amount").ToString
                            txtShopName.Text = dataUrl.SelectToken("storeName").ToString
                        Else
                            respToDevice.Add("status", "failed")
                            respToDevice.Add("message", jsonResp.SelectToken("msg").ToString)
                            commonFn.Res = respToDevice.ToString
                            isLoaded = False
                            Exit Sub
                        End If
                    End If
                    ' The timer ticks every 1000 ms, so 20 ticks is about 20 seconds before the
                    ' gateway is asked directly.
                    Timer1.Interval = 1000
                    Timer1.Start()
                Else
                    ' isLoaded is still cleared below, so the request is not retried on later
                    ' activations.
                    MsgBox("Internet is mandatory.Please check if you are connected to the internet!")
                End If
            End If
            isLoaded = False
        Catch ex As Exception
            ErrorHandler.WriteErrorLog(ex.Message, False, "paymentFrm", "paymentFrm_Load", False)
        End Try
    End Sub
    Private Sub paymentFrm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes started by the timer skip this prompt and the gateway check.
        If isClosed Then
            If MessageBox.Show("Are you sure you want to cancel this transaction?", "Cancel Transaction", MessageBoxButtons.YesNo) = DialogResult.No Then
                e.Cancel = True
            Else
                Dim Url As String = FinjaServer("FINJAGATEWAY", "https://pos-payment-qa.posgateway.example") & "/payments/finja/checkTransaction"
                Dim jsonObj As New JObject
                Dim jsonResp As New JObject
                Dim Response As String
                Dim conn As classConnection
                jsonObj.Add("txn_code", txnId)

                Response = commonFn.WRequest(Url, jsonObj.ToString(), authToken)
                If Response = Nothing Then
                    ' WRequest's error log leaves the failed result; the request row is closed as cancelled.
                    Timer1.Stop()
                    ' Passes the same offline test as a single argument instead of an If block.
                    Call New classConnection(commonFn.PrdName, commonFn.IsServer = "false" And commonFn.IsOffline = "true").ExecuteParamQry("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'payment cencelled' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = @p0", commonFn.cntrName)
                    Exit Sub
                Else
                    jsonResp = JObject.Parse(Response)
                    ' A msg containing "pending" in any letter case vetoes the close; any other
                    ' msg is treated as a cancellation.
                    If jsonResp.SelectToken("msg").ToString().ToLower().Contains("pending") Then
                        MsgBox("Your transaction is being processed. Cannot cancel the transaction now.", , "Cancel Transaction")
                        e.Cancel = True
                    Else
                        If (commonFn.IsServer = "false") And (commonFn.IsOffline = "true") Then
                            conn = New classConnection("RPOS7", True)
                        Else
                            conn = New classConnection("RPOS7")
                        End If
                        Timer1.Stop()
                        ' The failure row gets status 0, no ref, the requested amount and the
                        ' gateway's raw reply. The next statement then renames the 'request' row,
                        ' so later lookups for 'request' no longer find it.
                        conn.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1004,'" & commonFn.cntrName & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','FINJA','Server took too much time to respond','','" & commonFn.paymentAmount & "',0,'" & Response.Replace("'", "''") & "','P',1)", True)
                        conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'payment cencelled' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & commonFn.cntrName & "' ", True)
                        ' The failure result has code 101 and an empty BillNo; ContactInfo repeats
                        ' PhNo and then Mail.
                        Dim resToDevice As New ResponseToPOS

                        resToDevice.status = "failed"
                        resToDevice.statusCode = "101"
                        resToDevice.message = jsonResp.SelectToken("msg").ToString
                        resToDevice.PaymentType = "FINJA"
                        resToDevice.TxnId = txnId
                        resToDevice.RefNo = txnId
                        resToDevice.BillNo = ""
                        resToDevice.ContactInfo = New List(Of String)

                        resToDevice.PhNo = commonFn.phno
                        resToDevice.ContactInfo.Add(resToDevice.PhNo)
                        resToDevice.Mail = commonFn.mail
                        resToDevice.ContactInfo.Add(resToDevice.Mail)
                        resToDevice.Amount = commonFn.paymentAmount

                        commonFn.Res = JsonConvert.SerializeObject(resToDevice, Formatting.Indented)
                    End If
                End If
            End If
        End If
        ' Restored after every pass, including a vetoed close, so the next user close prompts
        ' again.
        isClosed = True
    End Sub

    Private Sub paymentFrm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        isLoaded = True
    End Sub

    Public Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Try
            Dim conn As classConnection
            If (commonFn.IsServer = "false") And (commonFn.IsOffline = "true") Then
                conn = New classConnection("RPOS7", True)
            Else
                conn = New classConnection("RPOS7")
            End If

            ' Re-run on each tick. This form only inserts the row as PENDING, so a match means its
            ' status was changed to '0' outside this form.
            rs = conn.GetDataTable("select * from FINJA_TXN_DTL where FTD_STATUS = '0' and FTD_TXNCODE = '" & txnId.Replace("'", "''") & "'")
            timeout = timeout + 1
            ' Example: on tick 21, timeout becomes 21, so even a matching row is ignored and the
            ' gateway is asked instead. A "pending" reply resets timeout to 0, and the next tick
            ' counts 1 again.
            If rs.Rows.Count > 0 And timeout <= 20 Then
                Dim id As String
                ' Stopped before the writes and the close, so no further tick runs after the
                ' result is recorded.
                Timer1.Stop()
                Dim desc As String = rs.Rows(0)("FTD_TXN_DESC").ToString
                ' The success row gets status 1, the transaction code as both id and ref, the
                ' displayed amount, and the FTD_TXN_DESC text as the response.
                conn.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1004,'" & commonFn.cntrName & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','FINJA','" & txnId.Replace("'", "''") & "','" & txnId.Replace("'", "''") & "','" & txtAmount.Text & "',1,'" & desc.Replace("'", "''") & "','P',1)", True)
                id = "req_" & txnId
                ' Renaming the request row to "req_" plus the code (for example "req_ABC") ties it
                ' to this transaction and removes it from the 'request' lookups.
                conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = '" & id.Replace("'", "''") & "' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & commonFn.cntrName & "'", True)
                Dim resToDevice As New ResponseToPOS

                resToDevice.status = "success"
                resToDevice.statusCode = "100"
                resToDevice.message = "payment success"
                resToDevice.PaymentType = "FINJA"
                resToDevice.TxnId = txnId
                resToDevice.RefNo = txnId
                ' BillNo carries the invoice id that was sent with the request.
                resToDevice.BillNo = uniqueId
                resToDevice.ContactInfo = New List(Of String)

                resToDevice.PhNo = commonFn.phno
                resToDevice.ContactInfo.Add(resToDevice.PhNo)
                resToDevice.Mail = commonFn.mail
                resToDevice.ContactInfo.Add(resToDevice.Mail)
                resToDevice.Amount = txtAmount.Text

                commonFn.Res = JsonConvert.SerializeObject(resToDevice, Formatting.Indented)

                ' Cleared so FormClosing skips the confirmation and the gateway check.
                isClosed = False
                Me.Close()
            ElseIf timeout > 20 Then
                Dim Url As String = FinjaServer("FINJAGATEWAY", "https://pos-payment-qa.posgateway.example") & "/payments/finja/checkTransaction"
                Dim jsonObj As New JObject
                Dim jsonResp As New JObject
                Dim Response As String
                jsonObj.Add("txn_code", txnId)

                Response = commonFn.WRequest(Url, jsonObj.ToString(), authToken)
                ' A failed check leaves timeout above 20, so every following tick asks the gateway
                ' again.
                If Response = Nothing Then
                    Exit Sub
                Else
                    jsonResp = JObject.Parse(Response)
                    If jsonResp.SelectToken("msg").ToString().ToLower().Contains("pending") Then
                        timeout = 0
                        ' The label is tinted once the wait has been extended; the timer keeps
                        ' running.
                        lblPayment.BackColor = Color.LemonChiffon
                        Exit Sub
                    Else
                        Timer1.Stop()
                        ' Writes the same failure record and cancelled request row as a confirmed
                        ' user cancel in FormClosing, but reaches them here without any prompt.
                        conn.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1004,'" & commonFn.cntrName & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','FINJA','Server took too much time to respond','','" & commonFn.paymentAmount & "',0,'" & Response.Replace("'", "''") & "','P',1)", True)
                        conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'payment cencelled' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & commonFn.cntrName & "' ", True)
                        Dim resToDevice As New ResponseToPOS

                        resToDevice.status = "failed"
                        resToDevice.statusCode = "101"
                        resToDevice.message = jsonResp.SelectToken("msg").ToString
                        resToDevice.PaymentType = "FINJA"
                        resToDevice.TxnId = txnId
                        resToDevice.RefNo = txnId
                        resToDevice.BillNo = ""
                        resToDevice.ContactInfo = New List(Of String)

                        resToDevice.PhNo = commonFn.phno
                        resToDevice.ContactInfo.Add(resToDevice.PhNo)
                        resToDevice.Mail = commonFn.mail
                        resToDevice.ContactInfo.Add(resToDevice.Mail)
                        resToDevice.Amount = commonFn.paymentAmount

                        commonFn.Res = JsonConvert.SerializeObject(resToDevice, Formatting.Indented)
                        isClosed = False
                        Me.Close()
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorHandler.WriteErrorLog(ex.Message, False, "paymentFrm", "", True)
            Timer1.Start() ' stopped above for a confirmed payment: the next tick tries again
        End Try
    End Sub
End Class

''' <summary>
''' Result handed back through commonFn.Res. JsonConvert writes each property name as declared, so
''' renaming a property changes the JSON key.
''' </summary>
Public Class ResponseToPOS

    Public Property status As String
    Public Property statusCode As String
    ''' <summary>
    ''' Filled with PhNo and then Mail, duplicating those two properties.
    ''' </summary>
    Public Property ContactInfo As List(Of String)
    Public Property message As String
    Public Property PaymentType As String
    Public Property TxnId As String
    Public Property RefNo As String
    Public Property BillNo As String
    Public Property Amount As String
    Public Property PhNo As String
    Public Property Mail As String
End Class
