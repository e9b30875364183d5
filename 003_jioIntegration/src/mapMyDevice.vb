' Registers this device with a payment service through the JioMoneyWinSDK. Loading the form runs
' the submit routine at once. It reads the counter's merchant row from JIO_INTG_DTL, builds a type
' 1008 request and encrypts it with a token. It then sends the request through
' PlugNPlay.doTransaction and parses the JSON reply. The outcome goes into the shared Res string
' as a JSON status, and the form closes unless the internet check fails. F6 and F7 repeat submit
' and close from the form, the device field and the button.
Imports Newtonsoft.Json.Linq
Imports JioMoneyWinSDK


Public Class mapMyDevice

    ''' <summary>
    ''' F6 reruns the submit routine with Nothing arguments, and F7 closes the form without setting
    ''' Res.
    ''' </summary>
    Private Sub mapMyDevice_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F6 Then
            Button1_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F7 Then
            Me.Close()
        End If
    End Sub

    Private Sub mapMyDevice_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Button1.Focus()
        ' Unless the internet check fails, Button1_Click ends with Close, so the form normally
        ' closes on its own after loading.
        Button1_Click(Nothing, Nothing)
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' handles the submit button functionality of this form
        If (IsInternetOn()) Then

            InitApplicationPrep(prdName)
            initializeConnectionObject(prdName)

            Dim DBOperationsCntrServer, DBOperationsCntrLocal, DBOperationsLocal As classConnection
            ' The flags are compared as strings, and only an offline client ("true", "false")
            ' builds its connections with the True argument.
            If IsOffline = "true" And IsServer = "false" Then
                DBOperationsCntrServer = New classConnection(prdName, True)
                DBOperationsLocal = New classConnection(prdName, True)
                DBOperationsCntrLocal = New classConnection(prdName, True)
            Else
                DBOperationsCntrServer = New classConnection(prdName)
                DBOperationsLocal = New classConnection(prdName)
                DBOperationsCntrLocal = New classConnection(prdName)

            End If

            Dim EncReq As String
            Dim plainReq As String
            Dim plainRes As String
            Dim tmpData1, tmpData2 As DataTable
            Dim DateVal As Date
            Dim deviceStatus, deLinkDtl, envProfile, merchantBusKey, manufacturer, termid, channelUser, merchantLegalName, superMerchantId As String
            tmpData1 = New DataTable
            tmpData2 = New DataTable

            DateVal = Date.Now

            Try
                deviceId.Text = DeviceConfID
                Dim DevMapDate As DateTime = DateTime.Now
                ' Despite its name, deviceStatus holds the zero-padded link date. deLinkDtl is
                ' unpadded and three years later, so day 5, month 3 gives "5-3-" plus the year
                ' plus 3.
                deviceStatus = DevMapDate.ToString("dd-MM-yyyy")
                deLinkDtl = (DateVal.Day() & "-")
                deLinkDtl &= (DateVal.Month() & "-")
                deLinkDtl &= Convert.ToInt32(DateVal.Year()) + 3
                envProfile = deviceId.Text

                ' An empty device ID only shows this message.
                If envProfile = "" Then
                    MsgBox("Please enter Device ID", MsgBoxStyle.Information)
                End If

                manufacturer = mrfName.Text


                ' Single quotes in the counter name are doubled. Columns are read by position: 0
                ' is mid, 1 is tid, 5 is userName, 6 is superMerchantId and 8 is the legal name.
                ' With no matching row, Rows(0) throws into the Catch.
                tmpData1 = DBOperationsCntrServer.GetDataTable("select * from JIO_INTG_DTL where counter_name = '" & Replace(cntrName, "'", "''") & "'", Nothing)
                merchantBusKey = tmpData1.Rows(0).Item(0)
                termid = tmpData1.Rows(0).Item(1)

                Dim JioKey As New jioIntegrationClass
                Dim JIOKeyVal As String = JioKey.GetToken()
                superMerchantId = tmpData1.Rows(0).Item(6)
                channelUser = tmpData1.Rows(0).Item(5)
                merchantLegalName = tmpData1.Rows(0).Item(8)

                ' Only userName and businessLegalName are URL-escaped, and the other values are
                ' inserted unchanged.
                plainReq = "requestType=1008&mid=" & merchantBusKey & "&deviceId=" & envProfile & "&manufacturer=" & manufacturer & "&deviceStatus=A&linkDate=" & deviceStatus & "&deLinkDate=" & deLinkDtl & "&superMerchantId=" & superMerchantId & "&userName=" & Uri.EscapeDataString(channelUser) & "&businessLegalName=" & Uri.EscapeDataString(merchantLegalName) & "&tid=" & termid & ""
                ' The key is the token's first 16 characters. A shorter token makes Substring
                ' throw into the Catch.
                EncReq = EnCrypt(Trim(plainReq), JIOKeyVal.Substring(0, 16))
                Dim JioIntgObj As New PlugNPlay

                ' Sends amount "0.00", request type 1008 and "PROD" along with the merchant and
                ' terminal IDs.
                plainRes = JioIntgObj.doTransaction(Trim(EncReq), merchantBusKey, termid, "0.00", 1008, "PROD", Nothing)

                Dim jsonobj As JObject = JObject.Parse(plainRes)
                Dim jsonStr = jsonobj.SelectToken("result").ToString()
                ' The "result" field holds a JSON array, and only its first element is read.
                Dim Ja As JArray = JArray.Parse(jsonStr)
                Dim converterCode As String
                Dim converterMess As String
                Dim ConResCode As JToken = Ja.First

                ''Added on 02Aug22 to fix conditional checks on jio response code
                If (plainRes.Contains("messageCode")) Then
                    converterCode = ConResCode.Item("messageCode").ToString
                Else
                    converterCode = ConResCode.Item("responseCode").ToString
                End If

                converterMess = ConResCode.Item("message").ToString

                If converterCode = "RPSL_MAS_BUS_SUCCESS_001" Then
                    Res = "{""status"":""success"",""message"":""JioPay Device Configured Successfully!""}"

                Else
                    Res = "{""status"":""failed"",""message"":""" & converterMess & """}"
                    ' An "Invalid token" reply deletes this counter's integration row.
                    If converterMess.Contains("Invalid token") Then
                        DBOperationsCntrServer.ExecuteQryUHE("delete from jio_intg_dtl where counter_name = '" & Replace(cntrName, "'", "''") & "'", True)
                    End If
                End If

                ''updates the token in db
                If String.Compare(converterCode, "RPSL_MAS_BUS_SUCCESS_001") = 0 Then
                    ' Decrypts "newToken" with the same 16-character key. SetNewToken receives the
                    ' whole raw response.
                    Dim newTok As String = Decrypt(jsonobj.SelectToken("newToken"), JIOKeyVal.Substring(0, 16))
                    Dim obj As New jioIntegrationClass
                    obj.SetNewToken(plainRes)
                End If
                Close()
            Catch ex As Exception
                ' The error is logged under "mapMyDevice" and Res is left unchanged.
                WriteErrorLog(ex.Message, False, "mapMyDevice", "", True)
                Close()
            End Try
        Else
            ' Without internet the form stays open, and Res reports the failure.
            MsgBox("Internet is mandatory.Please check if you are connected to the internet!")
            Res = "{""status"":""failed"",""message"":""Internet is mandatory.Please check if you are connected to the internet!""}"
        End If
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' handles the cancel button functionality of this form
        Res = "{""status"":""failed"",""message"":""action cancelled by user""}"
        Me.Close()
    End Sub

    Private Sub deviceId_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles deviceId.KeyDown
        If e.KeyCode = Keys.F6 Then
            Button1_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F7 Then
            Me.Close()
        End If
    End Sub

    Private Sub Button1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Button1.KeyDown
        ' Same key mapping as the form and device field handlers.
        If e.KeyCode = Keys.F6 Then
            Button1_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F7 Then
            Close()
        End If
    End Sub
End Class
