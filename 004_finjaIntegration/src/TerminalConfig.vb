' Registers this installation's tills with a payment service and saves each device's credentials
' as local configuration. On load, the grid is filled from the user-map view for addon product
' 712. On configure, a JSON body is built from the grid's TillName and TillId cells and posted to
' the register endpoint. The returned devices are then written as code-1004 config values. Res
' carries a JSON status string set by the configure and cancel paths, and a failed or cancelled
' attempt deletes this counter's 1004 values.
Imports System.Data.SqlClient
Imports Newtonsoft.Json.Linq
Public Class TerminalConfig

    Private Sub TerminalConfig_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim objcon As classConnection
        Dim dataTab As New DataTable
        Try
            InitApplicationPrep(PrdName)
            initializeConnectionObject(PrdName)

            ' IsServer and IsOffline are compared as the strings "false" and "true"; only a client
            ' that is offline gets the offline connection constructor.
            If IsServer = "false" And IsOffline = "true" Then
                objcon = New classConnection(PrdName, True)
            Else
                objcon = New classConnection(PrdName)
            End If
            dataTab = objcon.GetDataTable("select Name from VU_ADDON_USERMAP where addonproductcode = 712", Nothing)

            dgvTillDtls.DataSource = dataTab
        Catch ex As Exception
            ' On any error the grid stays unbound and the form remains open.
            WriteErrorLog(ex.Message, False, "TerminalConfig", "TerminalConfig_Load", False)
        End Try

    End Sub
    Sub dgvTillDtls_RowsAdded1(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles dgvTillDtls.RowsAdded
        ' Keeps the scroll bar's range eight past the row count; for example, 10 rows give a
        ' maximum of 18.
        dgvScrollBar.Maximum = dgvTillDtls.RowCount + 8
    End Sub
    Private Sub dgvScrollBar_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles dgvScrollBar.Scroll
        ' Only a value that is a valid row index scrolls the grid; with 10 rows, values 0 to 9
        ' pass. The grid is then positioned from the bar's Value, not from e.NewValue.
        If e.NewValue > -1 And e.NewValue < (dgvTillDtls.Rows.Count()) Then

            dgvTillDtls.FirstDisplayedScrollingRowIndex = dgvScrollBar.Value
        End If

    End Sub
    Private Sub TerminalConfig_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown, txtMid.KeyDown, dgvTillDtls.KeyDown
        ' F6 and F7 act as the Configure and Cancel buttons from the form, the merchant-id box or
        ' the grid.
        If e.KeyCode = Keys.F6 Then cmdConfig_Click(Nothing, Nothing)
        If e.KeyCode = Keys.F7 Then cmdCancel_Click(Nothing, Nothing)
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Res = "{""status"":""failed"",""message"":""action cancelled by user""}"
        deleteConfigValue(1004, cntrName)
        Me.Close()
    End Sub

    Private Sub cmdConfig_Click(sender As Object, e As EventArgs) Handles cmdConfig.Click
        Dim merchantId, custId, rJson, authToken As String
        Dim jsonWithoutRes As New JObject
        Dim objcon As classConnection

        Try
            ' Without internet, only the message is shown and Res is not changed.
            If IsInternetOn() = True Then


                If IsServer = "false" And IsOffline = "true" Then
                    objcon = New classConnection(PrdName, True)
                Else
                    objcon = New classConnection(PrdName)
                End If

                merchantId = txtMid.Text
                custId = getCustId()
                ' Each value passes through JsonConvert.ToString, which quotes and escapes it. For
                ' example, merchant M1 and customer C2 give
                ' {"merchant_id":"M1","customer_id":"C2","devices":[.
                rJson = "{" & Chr(34) & "merchant_id" & Chr(34) & ":" & Newtonsoft.Json.JsonConvert.ToString(merchantId) & "," & Chr(34) & "customer_id" & Chr(34) & ":" & Newtonsoft.Json.JsonConvert.ToString(custId) & ","
                rJson = rJson & Chr(34) & "devices" & Chr(34) & ":" & "["
                Dim x As Integer
                Dim jsonWithRes As JObject
                Dim getJson As JToken
                Dim dtblUsersMapped As New DataTable()
                dtblUsersMapped = objcon.GetDataTable("select user_name from med_addon_lic_user_dtl where prod_code = 712 and active = 1", Nothing)
                ' Stops before any request when no active user is mapped to product 712, leaving
                ' Res as it was.
                If dtblUsersMapped.Rows.Count = 0 Then
                    MsgBox("Please map your device from addon screen to proceed!")
                    Exit Sub
                End If
                For x = 0 To dgvTillDtls.Rows.Count - 1
                    ' Each row appends one device object followed by a comma; a null cell becomes
                    ' an empty string through Convert.ToString.
                    rJson = rJson & "{" & Chr(34) & "device_name" & Chr(34) & ":" & Newtonsoft.Json.JsonConvert.ToString(Convert.ToString(dgvTillDtls.Rows(x).Cells("TillName").Value)) & "," & Chr(34) & "finja_till_id" & Chr(34) & ":" & Newtonsoft.Json.JsonConvert.ToString(Convert.ToString(dgvTillDtls.Rows(x).Cells("TillId").Value)) & "},"

                Next
                ' Drops the comma after the last device object so the array and root can be
                ' closed.
                rJson = rJson.Remove(rJson.Length - 1)


                rJson = rJson & "]}"

                jsonWithRes = JObject.Parse(WRequest(FinjaServer("FINJASERVER", "https://pos-payment-qa.example") & "/payments/finja/register", rJson, ""))

                authToken = ""
                Dim tillId As String = ""
                ' The response code is compared as text, and only "0" counts as success.
                If jsonWithRes.SelectToken("code").ToString() = "0" Then
                    Dim jArr As JArray = JArray.Parse((jsonWithRes.SelectToken("devices").ToString()))

                    For i As Integer = 0 To jArr.Count - 1
                        getJson = jArr(i)
                        ' This counter is matched without regard to case. If it is absent from the
                        ' response, its auth token and till id remain empty strings.
                        If getJson("device_name").ToString().ToUpper() = cntrName.ToUpper() Then
                            authToken = getJson("auth_key").ToString()
                            tillId = getJson("finja_till_id").ToString()

                        End If
                        ' Compares stored user_name values against the upper-cased device name, so
                        ' only user names stored in upper case match.
                        Dim queryRes = dtblUsersMapped.AsEnumerable() _
                                       .Select(Function(x1) New With {.Name = x1.Field(Of String)("user_name")}) _
                                       .Where(Function(mappedUser) mappedUser.Name = getJson("device_name").ToString().ToUpper())
                        ' Other devices that are already mapped get only a new auth_token. Other
                        ' devices that are not mapped get all four values inserted. This counter
                        ' is handled after the loop instead.
                        If queryRes.Any And getJson("device_name").ToString().ToUpper() <> cntrName.ToUpper() Then
                            updateConfigValue(1004, getJson("device_name").ToString(), "auth_token", getJson("auth_key").ToString())
                        ElseIf getJson("device_name").ToString().ToUpper() <> cntrName.ToUpper() Then
                            insertConfigValue(1004, getJson("device_name").ToString(), "merchant_id", merchantId)
                            insertConfigValue(1004, getJson("device_name").ToString(), "till_id", getJson("finja_till_id").ToString())
                            insertConfigValue(1004, getJson("device_name").ToString(), "customer_id", custId)
                            insertConfigValue(1004, getJson("device_name").ToString(), "auth_token", getJson("auth_key").ToString())
                        End If
                    Next
                    ' This counter's four values are updated last, using whatever the loop
                    ' captured.
                    updateConfigValue(1004, cntrName, "customer_id", custId)
                    updateConfigValue(1004, cntrName, "merchant_id", merchantId)
                    updateConfigValue(1004, cntrName, "till_id", tillId)
                    updateConfigValue(1004, cntrName, "auth_token", authToken)

                    jsonWithoutRes("status") = "success"
                    jsonWithoutRes("message") = "configured successfully"
                    Res = jsonWithoutRes.ToString()

                    Me.Close()
                Else
                    jsonWithoutRes("status") = "failed"
                    ' On failure, the response's msg text becomes the message and this counter's
                    ' configuration is removed.
                    jsonWithoutRes("message") = jsonWithRes.SelectToken("msg").ToString()
                    Res = jsonWithoutRes.ToString()
                    deleteConfigValue(1004, cntrName)
                    Me.Close()
                End If
            Else
                MsgBox("Internet is mandatory.Please check if you are connected to the internet!")
            End If
        Catch ex As Exception
            ' Network, parse and missing-token errors are logged here; Res is not set and the form
            ' stays open.
            WriteErrorLog(ex.Message, False, "TerminalConfig", "cmdConfig_Click", False)
        End Try

    End Sub
End Class
