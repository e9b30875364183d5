' When the form loads, asks a payment wallet status service about the current counter's pending
' transaction and, on success, records the returned transaction id. The pending id is read from
' the history table, then combined with configuration values into a signed JSON request. The
' request is posted, and the reply is parsed and stored in commonFn.Res.
Option Compare Text
Imports Newtonsoft.Json.Linq
Public Class transstatus

    Private Sub transstatus_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        loadstatus()
    End Sub
    Private conn As classConnection
    Private Sub loadstatus()

        ' Both flags are compared as text, and only the non-server offline case passes the extra
        ' True argument.
        If commonFn.IsServer = "false" And commonFn.IsOffline = "true" Then
            conn = New classConnection(commonFn.mainDBname, True)
        Else
            conn = New classConnection(commonFn.mainDBname)
        End If

        ' This throws if no row marked 'request' exists for this counter.
        Dim TransID As String = conn.GetDataTable("select MDTH_TSID from MED_DIGITAL_TRAN_HISTORY where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" + commonFn.cntrName.Replace("'", "''") + "'", Nothing).Rows(0)(0)

        Dim mosambeeTerminalDT As DataTable = conn.GetDataTable("select * from mosambee_terminal", Nothing)

        Dim apiPassword As String = commonFn.getConfigValue(1003, "SERVE", "ApiPassword")
        Dim partnerId As String = commonFn.getConfigValue(1003, "SERVE", "PartnerId")
        Dim payProMID As String = commonFn.getConfigValue(1003, "SERVE", "PayProMID")
        Dim secretKey As String = commonFn.getConfigValue(1003, "SERVE", "SecretKey")

        Dim data As String = "partnerId=" + partnerId

        Dim Url As String = MosambeeServer() & "/PayProWebService/live/status/walletstatus"

        Dim statusRequest As New JObject()
        statusRequest("apiPassword") = apiPassword
        statusRequest("PayProMID") = payProMID
        statusRequest("sourceRefId") = TransID
        ' The checksum hashes password, MID, transaction id and secret key joined in this order
        ' with no separators.
        statusRequest("checksum") = commonFn.EncryptSHA512Managed(apiPassword + payProMID + TransID + secretKey)
        ' The JSON is appended raw after the partnerId form field.
        data = data & "&request=" & statusRequest.ToString.Trim


        Dim result As String = commonFn.WRequest(Url, data)
        result.Replace("""", "")

        Dim statusReply As JObject = JObject.Parse(result)
        commonFn.Res = statusReply.ToString()

        ' Any other status leaves the history row and labels untouched.
        If String.Compare(statusReply.GetValue("status"), "SUCCESS") = 0 Then
            Dim txnid As String = "req_" & statusReply.GetValue("transId").ToString
            ' This matches the same 'request' marker and counter as the earlier select, so the row
            ' stops being pending.
            conn.ExecuteQryUHE("update MED_DIGITAL_TRAN_HISTORY set MDTH_TXNID = '" & txnid.Replace("'", "''") & "' where MDTH_TXNID = 'request' and MDTH_CTR_CODE = '" + commonFn.cntrName.Replace("'", "''") + "'", True)
            MessageBox.Show(statusReply.GetValue("message").ToString, "Mosambee")
            Label3.Text = statusReply.GetValue("status")
            Label4.Text = statusReply.GetValue("message")
        End If

    End Sub

End Class
