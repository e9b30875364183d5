' Issues a card/wallet refund through the payment SDK's PlugNPlay. When the form is shown, it
' hides itself and runs refund_Click right away. refund_Click reads the counter's merchant and
' terminal IDs from JIO_INTG_DTL and builds a query-string request. It encrypts the request with
' the first 16 characters of a fetched token, sends it with doTransaction and reads the first
' element of the reply's "result" array. Each path writes a JSON summary into the shared Res
' string. Most paths also log a MED_DIGITAL_TRAN_HISTORY row and rename the counter's pending
' 'request' row. Values such as cntrName, billNo, RefundUser and selectedRow are read here but
' declared outside this class.
Imports Newtonsoft.Json.Linq
Imports JioMoneyWinSDK
Public Class refundFrm

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' SQL literal, e.g. a'b becomes
    ''' a''b; every concatenated query in this form passes its text values through it.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    Private Sub refund_Click(sender As System.Object, e As System.EventArgs) Handles refund.Click
        ' With no internet, no connection is opened; the Else branch only shows a message and
        ' writes a failed Res with empty TxnId and RefNo.
        If IsInternetOn() Then
            Dim result As String
            Dim js As String
            Dim request As String
            Dim rrn As String
            Dim mercId As String
            Dim tId As String
            Dim token As String

            InitApplicationPrep(PrdName)
            initializeConnectionObject(PrdName)
            Dim conn As classConnection
            Dim conn1 As classConnection
            Dim conn5 As classConnection

            ' Both flags are compared as strings, so only the exact pair "true" and "false"
            ' selects the constructor with the extra True argument, and all three connections
            ' follow the same choice.
            If IsOffline = "true" And IsServer = "false" Then
                conn = New classConnection(PrdName, True)
                conn5 = New classConnection(PrdName, True)
                conn1 = New classConnection(PrdName, True)
            Else
                conn = New classConnection(PrdName)
                conn5 = New classConnection(PrdName)
                conn1 = New classConnection(PrdName)
            End If
            Dim tdt, dt1 As New DataTable
            Try
                Dim refund As String, refundFlag As String
                Dim txnId As String
                Dim dateValue As String
                Dim timeValue As String

                refund = Trim(refundText.Text())
                rrn = Trim(rrnText.Text)
                dateValue = DateTime.Now.ToString("yyyy/MM/dd")
                timeValue = DateTime.Now.ToString("HH:mm:ss")

                ' A blank amount or a blank RRN both stop here with focus on the amount box; this
                ' path writes no Res and no history row.
                If refund = "" Or rrn = "" Then
                    MsgBox("Refund Amount is Mandatory!")
                    refundText.Select()
                Else
                    ' The RRN must be exactly 12 characters; this exits before any database read
                    ' or SDK call, leaving only a failed Res.
                    If rrn.Length <> 12 Then
                        Res = "{""status"":""" & "failed" & """,""message"":""" & "RRN Number length should be 12 digits" & """,""PaymentType"":""" & "refund" & """,""TxnId"":""" & txnId & """,""RefNo"":""" & rrn & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & refundAmount & """}"
                        Exit Sub
                    End If

                    ' Column 0 of the first row is used as the merchant ID and column 1 as the
                    ' terminal ID. With no row for the counter, Rows(0) throws and the Catch only
                    ' logs the error.
                    tdt = conn.GetDataTable("select * from JIO_INTG_DTL where counter_name = '" & SqlText(cntrName) & "'", Nothing)
                    mercId = tdt.Rows(0)(0)
                    tId = tdt.Rows(0)(1)

                    Dim fetch As New jioIntegrationClass
                    ' The token must be at least 16 characters, because its first 16 characters
                    ' are used as the key for both the request encryption and the newToken
                    ' decryption.
                    token = fetch.GetToken()
                    ' The refund permission of this counter's terminal.
                    dt1 = conn1.GetParamTable("Select issue_refund from JIO_INTG_DTL where counter_name = @p0", cntrName)
                    Dim issueRefund As String = dt1.Rows(0)(0)
                    ' Example: with mid M1, amount 10.00, tid T1 and RRN 123456789012, this gives
                    ' requestType=1002&mid=M1&amount=10.00&tid=T1&rrno=123456789012&imei=111111111111111&issueRefund=
                    ' followed by the stored flag. The Substring keeps the whole RRN, since its
                    ' length was already checked.
                    request = "requestType=1002&mid=" + mercId + "&amount=" + Trim(refund) + "&tid=" + tId + "&rrno=" + rrn.Substring(0, 12) + "&imei=111111111111111&issueRefund=" + issueRefund
                    js = EnCrypt(Trim(request), token.Substring(0, 16))
                    Dim win As New JioMoneyWinSDK.PlugNPlay
                    result = win.doTransaction(Trim(js), mercId, tId, Trim(refund), 1002, "PROD", Nothing)
                    ' "result" holds a JSON array as text, and its first element carries
                    ' responseCode, message and transactionId. If "result" is missing, SelectToken
                    ' returns Nothing, the ToString call throws and the Catch takes over.
                    Dim jresult As JObject = JObject.Parse(result)
                    Dim msg As String = jresult.SelectToken("result").ToString()
                    Dim JsonArraymsg As JArray = JArray.Parse(msg)
                    Dim elm As JToken = JsonArraymsg.First
                    refundFlag = elm.Item("responseCode").ToString()
                    Dim responseMsg As String = elm.Item("message").ToString()

                    ' For codes 0200 and 9999, transactionId is not read and txnId stays Nothing;
                    ' later concatenations turn it into an empty string.
                    If refundFlag <> "0200" And refundFlag <> "9999" Then
                        txnId = elm.Item("transactionId").ToString()
                    End If

                    ' Only 0000 counts as success; every other code, including 0200 and 9999,
                    ' writes a failed Res.
                    If refundFlag = "0000" Then
                        Res = "{""status"":""" & "success" & """,""message"":""" & responseMsg & """,""PaymentType"":""" & "refund" & """,""TxnId"":""" & txnId & """,""RefNo"":""" & rrn & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & refundAmount & """}"
                        MsgBox("Refund Successful!", MsgBoxStyle.OkOnly, "JM-Wallet/CC/DC Refund")
                    Else
                        Res = "{""status"":""" & "failed" & """,""message"":""" & responseMsg & """,""PaymentType"":""" & "refund" & """,""TxnId"":""" & txnId & """,""RefNo"":""" & rrn & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & refundAmount & """}"
                        ' An "Invalid token" message deletes this counter's JIO_INTG_DTL row, so
                        ' later lookups for the counter find no row.
                        If responseMsg.Contains("Invalid token") Then
                            conn.ExecuteQryUHE("delete from jio_intg_dtl" & " where counter_name = '" & SqlText(cntrName) & "'", True)
                        End If
                    End If

                    ' Same split as the transactionId check above: for any code but 0200 or 9999,
                    ' the reply is treated as carrying a newToken and a transaction ID.
                    If Not (String.Compare(refundFlag, "0200") = 0 Or String.Compare(refundFlag, "9999") = 0) Then
                        Dim encToken As String = Decrypt(jresult.SelectToken("newToken"), token.Substring(0, 16))

                        ' Only a successful refund marks the original sale done: rows for this RRN
                        ' with status 'P' and response id 1 become 'C', and the five cells of the
                        ' selected grid row turn green.
                        If IsRefundWoi = True Then
                            If refundFlag = "0000" Then
                                Dim updateQuery As String = "update MED_DIGITAL_TRAN_HISTORY set MDTH_POS_TRAN_STATUS = 'C', MDTH_REFUND_USER = '" & SqlText(RefundUser) & "', MDTH_REFUND_DTTIME = '" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "' where MDTH_REF_NO = '" & SqlText(rrn) & "' and MDTH_POS_TRAN_STATUS = 'P' and MDTH_RESPONSE_ID = 1"
                                conn1.ExecuteQryUHE(updateQuery, True)

                                selectedRow.Cells(0).Style.BackColor = Color.Green
                                selectedRow.Cells(1).Style.BackColor = Color.Green
                                selectedRow.Cells(2).Style.BackColor = Color.Green
                                selectedRow.Cells(3).Style.BackColor = Color.Green
                                selectedRow.Cells(4).Style.BackColor = Color.Green
                                MsgBox("Transaction refunded successfully!", MsgBoxStyle.OkOnly, "JM Wallet/CC/DC Refund")
                            Else
                                MsgBox(responseMsg, MsgBoxStyle.OkOnly, "JM Wallet/CC/DC Refund")
                            End If
                        End If

                        ' Logs the attempt with vendor 1001, status 1 and the raw SDK reply.
                        ' txnTypeCode goes unquoted into MDTH_RESPONSE_ID, so it must be numeric
                        ' text.
                        conn1.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID,MDTH_REFUND_USER,MDTH_REFUND_DTTIME) " &
                           "values(1001,'" & SqlText(cntrName) & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Refund','" & SqlText(txnId) & "','" & SqlText(rrn) & "','" & SqlText(refund) & "',1,'" & SqlText(result) & "','P'," & txnTypeCode & ",'" & SqlText(RefundUser) & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')", True)

                        ' Every 'request' placeholder row of this counter gets the same new ID,
                        ' e.g. txnId 98765 gives req_98765.
                        Dim requestId As String = "req_" & txnId
                        conn1.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = '" & SqlText(requestId) & "' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)

                        Dim tknInit As New jioIntegrationClass
                        ' SetNewToken receives the whole raw reply, not the decrypted encToken.
                        tknInit.SetNewToken(result)
                    Else
                        ' For 0200 and 9999, the history row stores the response message in
                        ' MDTH_TXNID, an empty RRN and status 0, and the placeholder is renamed
                        ' 'transaction failed'.
                        If IsRefundWoi = True Then
                            MsgBox(responseMsg, MsgBoxStyle.OkOnly, "JM Wallet/CC/DC Refund")
                        End If
                        conn1.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID,MDTH_REFUND_USER,MDTH_REFUND_DTTIME) " &
                                   "values(1001,'" & SqlText(cntrName) & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Refund','" & SqlText(responseMsg) & "','','" & SqlText(refund) & "'," & "0,'" & SqlText(result) & "','P'," & txnTypeCode & ",'" & SqlText(RefundUser) & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')", True)
                        conn1.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'transaction failed' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)
                    End If

                    ' Not Close: hidden, this form is not the active one under Mono, which then ignores
                    ' Close, and the form that opened it stays disabled. A dialog result ends ShowDialog.
                    Me.DialogResult = DialogResult.Cancel
                End If
            Catch ex As Exception
                ' Only the exception message is logged; Res keeps whatever value it had before,
                ' and no dialog result is set on this path.
                WriteErrorLog(ex.Message, False, "refundFrm", "", True)
            End Try
        Else
            MsgBox("Internet is mandatory.Please check if you are connected to the internet!")
            Res = "{""status"":""" & "failed" & """,""message"":""" & "Internet is mandatory.Please check if you are connected to the internet!" & """,""PaymentType"":""" & "refund" & """,""TxnId"":""" & "" & """,""RefNo"":""" & "" & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & refundAmount & """}"
            Exit Sub
        End If
    End Sub

    Private Sub refundFrm_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' refund_Click ignores its sender and event arguments, so it can be called with Nothing
        ' from the key handlers.
        If e.KeyCode = Keys.F6 Then
            refund_Click(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.F7 Then
            Me.Close()
        End If
    End Sub

    Private Sub refundFrm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub refundCancel_Click(sender As System.Object, e As System.EventArgs) Handles refundCancel.Click
        ' Cancelling records a failed Res with the RRN typed so far, an empty TxnId and the shared
        ' refundAmount rather than the amount box.
        Res = "{""status"":""" & "failed" & """,""message"":""" & "action cancelled by user" & """,""PaymentType"":""" & "refund" & """,""TxnId"":""" & "" & """,""RefNo"":""" & Trim(rrnText.Text) & """,""BillNo"":""" & billNo & """,""ContactInfo"":[{""PhNo"":""" & phno & """,""Mail"":""" & mail & """}],""Amount"":""" & refundAmount & """}"
        Dim dateValue As String
        Dim timeValue As String

        Dim conn As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            conn = New classConnection(PrdName, True)
        Else
            conn = New classConnection(PrdName)
        End If

        InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)
        dateValue = DateTime.Now.ToString("yyyy/MM/dd")
        timeValue = DateTime.Now.ToString("HH:mm:ss")
        ' This insert has no column list, so it depends on the table's column order. Its 13 values
        ' follow the same order as the named-column inserts in refund_Click.
        conn.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY values(1001,'" & SqlText(cntrName) & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','JioMoney Refund','user cancelled payment','','" & SqlText(refundAmount) & "',0,'user cancelled payment','P'," & txnTypeCode & ",'" & SqlText(RefundUser) & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "')", True)
        conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'transaction cancelled' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(cntrName) & "' ", True)
        Me.Close()


    End Sub

    Private Sub rrnText_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles rrnText.KeyDown
        ' Enter moves from the RRN box to the amount box; Enter in the amount box submits the
        ' refund.
        If e.KeyCode = Keys.Enter Then
            refundText.Select()
        End If

        If e.KeyCode = Keys.F6 Then
            refund_Click(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.F7 Then
            Me.Close()
        End If
    End Sub

    Private Sub refundText_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles refundText.KeyDown
        If e.KeyCode = Keys.Enter Then
            refund_Click(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.F6 Then
            refund_Click(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.F7 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The form works without user input: rrnText and refundText must already hold values before it
    ''' is shown, or the refund ends at the mandatory-field message.
    ''' </summary>
    Private Sub refundFrm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.Visible = False
        refund_Click(Nothing, Nothing)
    End Sub

End Class
