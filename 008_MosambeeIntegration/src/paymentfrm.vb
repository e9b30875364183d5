' Runs a two-step wallet payment against a remote payment web service and hands the outcome back
' through commonFn.Res as JSON. Load opens the database connection, reads the pending transaction
' id from the history row whose MDTH_TXNID is 'request' for this counter, fetches the wallet list
' and adds a radio button per active wallet. proceed_Click checks the mobile number, amount and
' wallet, then asks the service to send an OTP; on success the form switches to OTP entry and
' submit_Click sends the debit. Each closing path rewrites the 'request' row's MDTH_TXNID so it
' stops matching as pending. Load must run first, because conn, cust_id, api_pass and transRefId
' are set there; Option Compare Text makes string = checks such as IsTouchDevice = "true"
' case-insensitive.
Option Compare Text

Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class paymentFrm
    ''' <summary>
    ''' Opened in Load and reused by every handler for reads and updates of
    ''' MED_DIGITAL_TRAN_HISTORY.
    ''' </summary>
    Dim conn As classConnection
    Dim getwalleturl As String
    Dim walleturl As String
    Dim walletotpurl As String
    Dim reqstring As String

    ''' <summary>
    ''' Partner id and API password come from config section 1003 "SERVE" in Load and go into every
    ''' request this form sends.
    ''' </summary>
    Dim cust_id As String
    Dim api_pass As String
    Dim requestTxnRes As String
    Dim resarray As JArray

    Dim rb As RadioButton
    ''' <summary>
    ''' MDTH_TSID of the pending row; sent as transRefId in both the OTP and debit requests, and
    ''' reported as TxnId when a payment fails.
    ''' </summary>
    Dim transRefId As String
    Dim cus_mob_num As String
    Dim cash_amount As String
    Dim walletProvider As String
    Dim walletProviderFullName As String
    ''' <summary>
    ''' Shared by cancel_Click and submit_Click's fallback branch to build the
    ''' {"status":"failed","message":...} result.
    ''' </summary>
    Dim resp_json As New JObject

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, e.g. O'Brien becomes
    ''' O''Brien; Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' F6 and F8 only act while their button is visible, so each shortcut works only in its own
    ''' stage; F7 cancels at any time.
    ''' </summary>
    Private Sub paymentFrm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F6 And proceed.Visible = True Then
            proceed_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F8 And submit.Visible = True Then
            submit_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F7 Then
            cancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub otp_tb_Click(sender As Object, e As EventArgs) Handles otp_tb.Click

        ' On touch devices the on-screen numpad is opened for the OTP box.
        If (commonFn.IsTouchDevice.ToLower() = "true") = True Then
            LoadOnScreenNumpad(otp_tb, Nothing)
        End If

    End Sub


    Private Sub otp_tb_KeyDown(sender As Object, e As KeyEventArgs) Handles otp_tb.KeyDown


        ' Enter in the OTP box submits directly, the same as pressing the submit button.
        If e.KeyCode() = Keys.Enter Then
            submit_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub cus_mob_num_tb_Click(sender As Object, e As EventArgs) Handles cus_mob_num_tb.Click
        If (commonFn.IsTouchDevice.ToLower() = "true") = True Then
            LoadOnScreenNumpad(cus_mob_num_tb, Nothing)
        End If
    End Sub

    Private Sub cus_mob_num_tb_KeyDown(sender As Object, e As KeyEventArgs) Handles cus_mob_num_tb.KeyDown
        If e.KeyCode() = Keys.Enter Then
            proceed_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The form starts in the first stage: mobile number, amount and wallet choice shown; OTP
    ''' label, box and submit hidden until an OTP request succeeds.
    ''' </summary>
    Private Sub paymentFrm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cus_mob_num_tb.Select()
        If (commonFn.IsTouchDevice = "true") = True Then
            picMob.Visible = True
        End If

        ' All three endpoints share the same server base; getWallets is called here,
        ' debitWalletOTP by proceed_Click and debitwallet by submit_Click.
        getwalleturl = MosambeeServer() & "/PayProWebService/live/wallet/getWallets"
        walletotpurl = MosambeeServer() & "/PayProWebService/live/debit/debitWalletOTP"
        walleturl = MosambeeServer() & "/PayProWebService/live/debit/debitwallet"

        Label3.Visible = False
        otp_tb.Visible = False
        If (commonFn.IsTouchDevice = "true") = True Then
            picOTP.Visible = False
        End If
        submit.Visible = False

        Try
            ' Offline setups that are not the server open the connection with the extra True flag;
            ' all others use the default constructor.
            If (commonFn.IsOffline = "true") And (commonFn.IsServer = "false") Then
                conn = New classConnection(commonFn.mainDBname, True)
            Else
                conn = New classConnection(commonFn.mainDBname)
            End If

            ' Rows(0)(0) needs at least one pending 'request' row for this counter; if there is
            ' none it throws before any web call, so the Catch sees requestTxnRes as Nothing and
            ' closes the form.
            transRefId = conn.GetDataTable("select MDTH_TSID from MED_DIGITAL_TRAN_HISTORY where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(commonFn.cntrName) & "'", Nothing).Rows(0)(0)


            api_pass = commonFn.getConfigValue(1003, "SERVE", "apipassword")
            cust_id = commonFn.getConfigValue(1003, "SERVE", "partnerid")

            ' The body is form style, partnerId=<id>&request=<JSON>; for the wallet list the JSON
            ' holds only apiPassword.
            reqstring = "partnerId=" & cust_id
            Dim tranjobj As New JObject
            tranjobj.Item("apiPassword") = api_pass
            reqstring = reqstring & "&request=" & tranjobj.ToString.Trim()
            requestTxnRes = WRequest(getwalleturl, reqstring)

            requestTxnRes.Replace("""", "")
            ' A success reply is a JSON array of wallets; an error reply that is a single object
            ' makes this parse throw, and the Catch then parses it again as an object to read its
            ' status.
            resarray = JArray.Parse(requestTxnRes)

            Dim iy As Int16 = 0
            Dim jy As Int16 = 0

            ' Only wallets with status "Y" get a button. Each button sits 150 px right of the
            ' last; after four, iy reaches 600 and resets while jy moves down 50, so the fifth
            ' wallet lands at (10, 55).
            For Each childobj As JObject In resarray.Children
                If (String.Compare(childobj.GetValue("status"), "Y") = 0) Then

                    rb = New RadioButton
                    rb.Location = New Point(iy + 10, jy + 5)
                    ' The image is looked up in resources by wallet code; when there is none, the
                    ' wallet name is shown as text instead.
                    rb.Image = My.Resources.ResourceManager.GetObject(childobj.GetValue("code"))

                    If Information.IsNothing(rb.Image) Then
                        rb.Text = childobj.GetValue("name")
                    End If

                    ' Name holds the code later sent as walletProvider, and Tag holds the name
                    ' reported as PaymentType.
                    rb.Name = childobj.GetValue("code")
                    rb.Tag = childobj.GetValue("name")
                    Panel1.Controls.Add(rb)
                    iy = iy + 150

                    If iy = 600 Then
                        iy = 0
                        jy = jy + 50
                    End If
                End If

            Next

        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "paymentFrm", "Form Load", False)
            If requestTxnRes Is Nothing Then ' the error came before any reply: WriteErrorLog left the failed result
                Me.Close()
                Return
            End If

            Dim respjson As JObject = JObject.Parse(requestTxnRes)

            ' FAILURE is treated as rejected credentials: the config section is deleted so it must
            ' be set up again, and the pending row is marked 'invalid credentials'.
            If (String.Compare(respjson.GetValue("status"), "FAILURE") = 0) Then

                MessageBox.Show(respjson.GetValue("message").ToString & vbNewLine & "Please configure again in addon payment configuration", "Mosambee")
                commonFn.deleteConfigValue(1003, "SERVE")
                commonFn.Res = New JObject From {{"status", "failed"}, {"message", respjson.GetValue("message").ToString}}.ToString
                conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'invalid credentials' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(commonFn.cntrName) & "'", True)
                Me.Close()

            ElseIf (String.Compare(respjson.GetValue("status"), "ERROR") = 0) Then
                commonFn.Res = New JObject From {{"status", "failed"}, {"message", respjson.GetValue("message").ToString}}.ToString
                conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'cannot connect to server' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(commonFn.cntrName) & "'", True)
                Me.Close()

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Builds the debit request from the values fixed at proceed_Click plus the OTP. The checksum
    ''' is SHA-512 over api password, mobile, OTP, amount, MID, transRefId, wallet code and secret
    ''' key in that order, which is proceed_Click's order with the OTP added after the mobile
    ''' number.
    ''' </summary>
    Sub submit_Click(sender As Object, e As EventArgs) Handles submit.Click
        Try
            Dim otp As String = ""
            otp = otp_tb.Text


            Dim reqstring As String = "partnerId=" & cust_id
            Dim tranjobj As JObject = New JObject
            tranjobj.Item("apiPassword") = api_pass
            tranjobj.Item("customerMobileNo") = cus_mob_num
            tranjobj.Item("otp") = otp
            tranjobj.Item("amount") = cash_amount
            tranjobj.Item("PayProMID") = commonFn.getConfigValue(1003, "SERVE", "PayProMID")
            tranjobj.Item("transRefId") = transRefId
            tranjobj.Item("walletProvider") = walletProvider
            tranjobj.Item("checksum") = EncryptSHA512Managed(api_pass & cus_mob_num & otp & cash_amount & commonFn.getConfigValue(1003, "SERVE", "PayProMID") & transRefId & walletProvider & commonFn.getConfigValue(1003, "SERVE", "SecretKey"))

            reqstring = reqstring & "&request=" & tranjobj.ToString.Trim()

            requestTxnRes = WRequest(walleturl, reqstring)
            requestTxnRes.Replace("""", "")

            Dim txnResponse As JObject = JObject.Parse(requestTxnRes)
            Dim responseid As Int16 = 1

            ' The status is upper-cased, so "success" and "Success" both take this branch.
            If (String.Compare(txnResponse.GetValue("status").ToString.ToUpper(), "SUCCESS") = 0) Then

                ' Inserts a new history row for the completed payment, with transId as both TXNID
                ' and REF_NO, status 1, the raw reply as response, POS status 'P' and response id
                ' 1.
                conn.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1003,'" & SqlText(commonFn.cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','wallet','" & SqlText(txnResponse.GetValue("transId").ToString) & "','" & SqlText(txnResponse.GetValue("transId").ToString) & "','" & SqlText(cash_amount) & "',1,'" & SqlText(requestTxnRes) & "','P'," & responseid & ")", True)

                ' The pending row is retagged 'req_' plus transId, e.g. transId 12345 gives
                ' 'req_12345', which links it to the row just inserted.
                Dim tsid As String = "req_" & txnResponse.GetValue("transId").ToString

                conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = '" & SqlText(tsid) & "' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(commonFn.cntrName) & "'", True)

                ' Status code 100 marks success; ContactInfo is filled below with the mobile
                ' number then mail.
                Dim posResponse As New ResponseToPOS() With {
                              .status = "success",
                              .statusCode = "100",
                               .message = txnResponse.GetValue("message").ToString,
                              .PaymentType = walletProviderFullName,
                              .TxnId = txnResponse.GetValue("transId").ToString,
                              .RefNo = txnResponse.GetValue("transId").ToString,
                              .BillNo = "",
                              .ContactInfo = New List(Of String),
                               .Amount = cash_amount_tb.Text
                           }

                posResponse.ContactInfo.Add(cus_mob_num)
                posResponse.ContactInfo.Add(mail)
                commonFn.Res = JsonConvert.SerializeObject(posResponse, Formatting.Indented)


                Me.Close()

            ElseIf txnResponse.GetValue("status").ToString.ToLower().Contains("failure") Then


                ' Any status containing "failure" in any case gives code 101 with transRefId as
                ' TxnId and no RefNo, and marks the pending row 'transaction failed'.
                Dim posResponse As New ResponseToPOS() With {
                              .status = "failed",
                              .statusCode = "101",
                              .message = txnResponse.GetValue("message").ToString,
                               .PaymentType = walletProviderFullName,
                              .TxnId = transRefId,
                              .RefNo = "",
                              .BillNo = "",
                              .ContactInfo = New List(Of String),
                              .Amount = cash_amount_tb.Text
                          }
                posResponse.ContactInfo.Add(cus_mob_num)
                posResponse.ContactInfo.Add(mail)
                commonFn.Res = JsonConvert.SerializeObject(posResponse, Formatting.Indented)

                conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'transaction failed' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(commonFn.cntrName) & "'", True)
                Me.Close()

            Else
                ' Any status that is neither success nor failure is reported and recorded as a
                ' cancellation by the user.
                resp_json("status") = "failed"
                resp_json("message") = "payment cancelled by user"

                commonFn.Res = resp_json.ToString.Trim()

                conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'payment cancelled by user' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(commonFn.cntrName) & "'", True)
                Me.Close()
            End If

        Catch ex As Exception
            ' Errors are only logged; the form stays open, so the user can submit again or cancel.
            WriteErrorLog(ex.Message, False, "paymentFrm", "Sumbit Click", False)

        End Try

    End Sub

    ''' <summary>
    ''' Writes the cancelled result and marks the pending row 'payment cancelled by user', closing
    ''' without any call to the web service.
    ''' </summary>
    Private Sub cancel_Click(sender As Object, e As EventArgs) Handles cancel.Click


        resp_json("status") = "failed"
        resp_json("message") = "payment cancelled by user"

        commonFn.Res = resp_json.ToString.Trim()

        conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = 'payment cancelled by user' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" & SqlText(commonFn.cntrName) & "'", True)

        Me.Close()
    End Sub

    Private Sub proceed_Click(sender As Object, e As EventArgs) Handles proceed.Click

        ' Mobile number and amount are captured here and reused by submit_Click, so the debit uses
        ' the values sent with the OTP request.
        cus_mob_num = cus_mob_num_tb.Text()
        cash_amount = cash_amount_tb.Text()

        Dim validcount As Int16 = 0
        walletProvider = ""
        walletProviderFullName = ""

        Try

            ' The first checked radio button in Panel1 gives the wallet code and name; radio
            ' buttons in one container allow only one to be checked.
            For Each c As Control In Panel1.Controls
                If TypeOf c Is RadioButton Then
                    With DirectCast(c, RadioButton)
                        If .Checked = True Then
                            walletProvider = .Name()
                            walletProviderFullName = .Tag
                            Exit For
                        End If
                    End With
                End If
            Next

            ' msg collects one line per missing field, and validcount counts the fields that are
            ' present.
            Dim msg As String = vbNewLine

            If cus_mob_num = "" Then
                msg = msg + "Customer mobile number" + vbNewLine
            Else
                validcount = validcount + 1
            End If

            If cash_amount = "" Then
                msg = msg + "Cash Amount" + vbNewLine
            Else
                validcount = validcount + 1
            End If

            If walletProvider = "" Then
                msg = msg + "Choose wallet and proceed" + vbNewLine
            Else
                validcount = validcount + 1
            End If

            ' A request is sent only when all three fields are filled; otherwise the collected
            ' list is shown.
            If validcount = 3 Then

                reqstring = "partnerId=" & cust_id
                Dim tranjobj As JObject = New JObject
                tranjobj.Item("apiPassword") = api_pass
                tranjobj.Item("customerMobileNo") = cus_mob_num
                tranjobj.Item("amount") = cash_amount
                tranjobj.Item("PayProMID") = commonFn.getConfigValue(1003, "SERVE", "PayProMID")
                tranjobj.Item("transRefId") = transRefId
                tranjobj.Item("walletProvider") = walletProvider
                ' Checksum order is api password, mobile, amount, MID, transRefId, wallet code,
                ' secret key, with no OTP at this stage.
                tranjobj.Item("checksum") = EncryptSHA512Managed(api_pass & cus_mob_num & cash_amount & commonFn.getConfigValue(1003, "SERVE", "PayProMID") & transRefId & walletProvider & commonFn.getConfigValue(1003, "SERVE", "SecretKey"))

                reqstring = reqstring & "&request=" & tranjobj.ToString.Trim()

                requestTxnRes = WRequest(walletotpurl, reqstring)
                requestTxnRes.Replace("""", "")

                Dim txnResponse As JObject = JObject.Parse(requestTxnRes)

                ' On success the form moves to the OTP stage; Panel1 is disabled so the wallet
                ' cannot change before submit_Click reuses walletProvider.
                If (String.Compare(txnResponse.GetValue("status").ToString.ToUpper(), "SUCCESS") = 0) Then
                    Label1.Hide()
                    Label2.Hide()
                    cash_amount_tb.Hide()
                    cus_mob_num_tb.Hide()
                    If (commonFn.IsTouchDevice = "true") = True Then
                        picMob.Visible = False
                    End If

                    proceed.Hide()
                    Panel1.Enabled = False
                    submit.Visible = True
                    Label3.Visible = True
                    otp_tb.Visible = True
                    If (commonFn.IsTouchDevice = "true") = True Then
                        picOTP.Visible = True
                    End If
                    otp_tb.Select()

                Else
                    ' On failure a failed result is stored but the form stays open with the mobile
                    ' box cleared, so the user can retry; a later success, failure or cancel
                    ' overwrites commonFn.Res.
                    MessageBox.Show(txnResponse.GetValue("message").ToString, "Mosambee")

                    Dim posResponse As New ResponseToPOS() With {
                           .status = "failed",
                           .statusCode = "101",
                           .message = txnResponse.GetValue("message").ToString,
                           .PaymentType = walletProviderFullName,
                           .TxnId = transRefId,
                           .RefNo = "",
                           .BillNo = "",
                           .ContactInfo = New List(Of String),
                           .Amount = cash_amount_tb.Text
                       }
                    posResponse.ContactInfo.Add(cus_mob_num)
                    posResponse.ContactInfo.Add(mail)
                    commonFn.Res = JsonConvert.SerializeObject(posResponse, Formatting.Indented)

                    cus_mob_num_tb.Text = ""
                    cus_mob_num_tb.Select()

                End If

            Else
                MessageBox.Show(msg)
            End If

        Catch ex As Exception
            ' Errors are only logged and the form stays in its current stage.
            WriteErrorLog(ex.Message, False, "paymentFrm", "Proceed Click", False)


        End Try

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' The picture beside the mobile box opens the numpad for it on touch devices, as picOTP does
    ''' for the OTP box.
    ''' </summary>
    Private Sub picMob_Click(sender As Object, e As EventArgs) Handles picMob.Click
        If (commonFn.IsTouchDevice.ToLower() = "true") = True Then
            LoadOnScreenNumpad(cus_mob_num_tb, Nothing)
        End If
    End Sub

    Private Sub picOTP_Click(sender As Object, e As EventArgs) Handles picOTP.Click
        If (commonFn.IsTouchDevice.ToLower() = "true") = True Then
            LoadOnScreenNumpad(otp_tb, Nothing)
        End If
    End Sub

End Class
