' Stand-in for the Jio Money Windows SDK (not part of the suite), and behind it the Jio Money
' service and the JioPay card dongle. Only the members 003 calls. Each request arrives encrypted
' with the terminal's current token (AES-128, ECB, PKCS7, the token's first 16 characters as the
' key, base64), and is answered from what it asks and what the service has seen: the merchant
' profile (1006), a wallet sale (1004) or card sale (1001) with a new transaction ID and RRN, the
' status of a transaction (1003), a refund of a known RRN (1002), a receipt (1007) and a device
' mapping (1008). Every accepted request rotates the terminal's token: the reply carries the new
' one, encrypted under the old key. A request that does not decrypt is refused ("Invalid token").
' The service's terminals, transactions and receipts are kept in jio-service.json beside this DLL; a
' merchant's terminal is activated with JioService.Activate (the activation code Jio issues).
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports Newtonsoft.Json.Linq

Namespace JioMoneyWinSDK
    Public Interface IMPOS
        Sub onResponse(ByVal response As String)
    End Interface

    Public Class PlugNPlay
        Private Shared ReadOnly instance As New PlugNPlay
        Private Shared listener As IMPOS
        Private Shared undelivered As String

        Public Shared Function getInstance() As PlugNPlay
            Return instance
        End Function

        ''' <summary>Registers the listener for the dongle's answers; one that came first is delivered now.</summary>
        Public Sub onResponse(ByVal listener As IMPOS)
            SyncLock instance
                PlugNPlay.listener = listener
                If undelivered Is Nothing Then Return
                listener.onResponse(undelivered)
                undelivered = Nothing
            End SyncLock
        End Sub

        ''' <summary>The dongle answers with its 15-digit ID through the listener.</summary>
        Public Sub getDongleId()
            Answer(JioService.DongleId())
        End Sub

        Public Function doTransaction(ByVal encData As String, ByVal mid As String, ByVal tid As String, ByVal amount As String, ByVal requestType As Integer, ByVal env As String, ByVal extra As Object) As String
            Dim reply As String = JioService.Handle(encData, mid, tid, requestType)
            If requestType <> 1001 Then Return reply
            Answer(reply) ' the card is read on the dongle, which answers through the listener
            Return ""
        End Function

        Private Shared Sub Answer(ByVal reply As String)
            Threading.ThreadPool.QueueUserWorkItem(
                Sub()
                    Threading.Thread.Sleep(300)
                    SyncLock instance
                        If listener Is Nothing Then
                            undelivered = reply
                        Else
                            listener.onResponse(reply)
                        End If
                    End SyncLock
                End Sub)
        End Sub
    End Class

    ''' <summary>The Jio Money service behind the SDK.</summary>
    Public Class JioService
        Private Shared ReadOnly StateFile As String = Path.Combine(Path.GetDirectoryName(GetType(JioService).Assembly.Location), "jio-service.json")

        ''' <summary>Activates a merchant's terminal; returns its 16-character activation code.</summary>
        Public Shared Function Activate(ByVal mid As String, ByVal tid As String, ByVal merchantName As String) As String
            SyncLock StateFile
                Dim state = Load()
                Dim code As String = NewToken()
                state("terminals")(mid & "/" & tid) = New JObject(New JProperty("token", code), New JProperty("merchant", merchantName))
                File.WriteAllText(StateFile, state.ToString())
                Return code
            End SyncLock
        End Function

        Public Shared Function DongleId() As String
            Return (CLng(Math.Abs(Environment.MachineName.GetHashCode())) + 100000000000000L).ToString()
        End Function

        Private Shared Function Load() As JObject
            If File.Exists(StateFile) Then Return JObject.Parse(File.ReadAllText(StateFile))
            Return New JObject(New JProperty("terminals", New JObject()), New JProperty("transactions", New JArray()), New JProperty("receipts", New JArray()))
        End Function

        Private Shared Function NewToken() As String
            Return Guid.NewGuid().ToString("N").Substring(0, 16).ToUpper()
        End Function

        Private Shared Function Cipher(ByVal key As String) As RijndaelManaged
            Return New RijndaelManaged With {.BlockSize = 128, .KeySize = 128, .Mode = CipherMode.ECB, .Padding = PaddingMode.PKCS7, .Key = Encoding.UTF8.GetBytes(key.Substring(0, 16))}
        End Function

        Private Shared Function Encrypt(ByVal text As String, ByVal key As String) As String
            Dim data As Byte() = Encoding.UTF8.GetBytes(text)
            Return Convert.ToBase64String(Cipher(key).CreateEncryptor().TransformFinalBlock(data, 0, data.Length))
        End Function

        Private Shared Function Decrypt(ByVal text As String, ByVal key As String) As String
            Dim data As Byte() = Convert.FromBase64String(text)
            Return Encoding.UTF8.GetString(Cipher(key).CreateDecryptor().TransformFinalBlock(data, 0, data.Length))
        End Function

        Private Shared Function Result(ByVal code As String, ByVal message As String, ParamArray fields As JProperty()) As JObject
            Dim first As New JObject(New JProperty(If(code.StartsWith("RPSL"), "messageCode", "responseCode"), code), New JProperty("message", message))
            For Each f In fields
                first.Add(f)
            Next
            Return New JObject(New JProperty("result", New JArray(first)))
        End Function

        Friend Shared Function Handle(ByVal encData As String, ByVal mid As String, ByVal tid As String, ByVal requestType As Integer) As String
            SyncLock StateFile
                Dim state = Load()
                Dim terminal As JObject = state("terminals")(mid & "/" & tid)
                Dim q As New Dictionary(Of String, String)
                Try
                    For Each pair In Decrypt(encData, CStr(terminal("token"))).Split("&"c)
                        q(pair.Split("="c)(0)) = pair.Substring(pair.IndexOf("="c) + 1)
                    Next
                Catch ex As Exception
                    q.Clear()
                End Try
                If terminal Is Nothing OrElse Not q.ContainsKey("requestType") OrElse q("requestType") <> requestType.ToString() OrElse q("mid") <> mid Then
                    Return Result("0200", "Invalid token").ToString()
                End If
                Dim transactions As JArray = state("transactions")
                Dim reply As JObject
                Select Case requestType
                    Case 1006
                        Dim terminals As New JArray(New JObject(New JProperty("tid", tid), New JProperty("permissions", New JObject(New JProperty("issueRefund", "Y")))))
                        Dim profile As New JObject(New JProperty("merName", terminal("merchant")), New JProperty("superMerchantId", "SM" & mid),
                            New JProperty("mccCode", "5912"), New JProperty("businessName", terminal("merchant")), New JProperty("tipPermission", "N"),
                            New JProperty("notificationNumber", "1800" & tid), New JProperty("terminalList", terminals))
                        reply = New JObject(New JProperty("responseCode", "0000"), New JProperty("responseMessage", "Merchant profile"), New JProperty("merProfile", New JArray(profile)))
                    Case 1001, 1004
                        If Val(q("amount")) <= 0 OrElse (requestType = 1004 AndAlso q("scanData") = "") Then
                            reply = Result("1004", "Transaction declined: invalid amount or barcode", New JProperty("txnId", ""), New JProperty("transid", ""), New JProperty("rrefNo", ""))
                        Else
                            Dim rrn As Long = CLng(DateTime.Now.ToString("yyMMddHHmmss"))
                            Do While transactions.Any(Function(t) CStr(t("rrn")) = rrn.ToString()) ' an RRN is issued once
                                rrn += 1
                            Loop
                            Dim txn As New JObject(New JProperty("mid", mid), New JProperty("txnId", "JM" & DateTime.Now.ToString("yyMMddHHmmssfff")),
                                New JProperty("rrn", rrn.ToString()), New JProperty("amount", q("amount")),
                                New JProperty("origin", q("originatedTransactionId")), New JProperty("refunded", False))
                            transactions.Add(txn)
                            reply = Result("0000", "Transaction successful", New JProperty("txnId", txn("txnId")), New JProperty("transid", txn("txnId")), New JProperty("rrefNo", txn("rrn")))
                        End If
                    Case 1003
                        Dim txn = transactions.FirstOrDefault(Function(t) CStr(t("mid")) = mid AndAlso CStr(t("origin")) = q("originatedTransactionId"))
                        If txn Is Nothing Then Return Result("0200", "Transaction not found").ToString()
                        reply = Result("0000", "Transaction successful")
                        CType(reply("result"), JArray).Add(New JObject(New JProperty("originatedTransactionId", txn("origin"))))
                        CType(reply("result"), JArray).Add(New JObject(New JProperty("transid", txn("txnId")), New JProperty("rrefNo", txn("rrn")), New JProperty("amount", txn("amount"))))
                    Case 1002
                        Dim txn = transactions.FirstOrDefault(Function(t) CStr(t("mid")) = mid AndAlso CStr(t("rrn")) = q("rrno"))
                        If txn Is Nothing Then
                            reply = Result("1002", "No transaction with RRN " & q("rrno"), New JProperty("transactionId", ""))
                        ElseIf CBool(txn("refunded")) OrElse Val(q("amount")) <= 0 OrElse Val(q("amount")) > Val(CStr(txn("amount"))) Then
                            reply = Result("1002", "Refund not allowed for RRN " & q("rrno"), New JProperty("transactionId", ""))
                        Else
                            txn("refunded") = True
                            reply = Result("0000", "Refund successful", New JProperty("transactionId", "RF" & txn("txnId").ToString()))
                        End If
                    Case 1007
                        If transactions.Any(Function(t) CStr(t("mid")) = mid AndAlso CStr(t("rrn")) = q("rrn")) Then
                            reply = Result("0000", "Receipt sent to " & q("destination"))
                            CType(state("receipts"), JArray).Add(New JObject(New JProperty("rrn", q("rrn")), New JProperty("destination", q("destination"))))
                        Else
                            reply = Result("1007", "No transaction with RRN " & q("rrn"))
                        End If
                    Case 1008
                        If q("deviceId").Length <> 15 Then Return Result("RPSL_MAS_BUS_ERR_001", "Invalid device ID").ToString()
                        reply = Result("RPSL_MAS_BUS_SUCCESS_001", "Device " & q("deviceId") & " mapped to " & q("tid"))
                    Case Else
                        Return Result("9999", "Unknown request type").ToString()
                End Select
                Dim rotated As String = NewToken()
                reply.Add(New JProperty("newToken", Encrypt(rotated, CStr(terminal("token")))))
                terminal("token") = rotated
                File.WriteAllText(StateFile, state.ToString())
                Return reply.ToString(Newtonsoft.Json.Formatting.None)
            End SyncLock
        End Function
    End Class
End Namespace

Namespace JioMoneyWinSDK.JioMoneySdk
    Public Module TextBoxExtensions
        ''' <summary>Shows the hint in grey in the empty box until the box is first entered.</summary>
        <Runtime.CompilerServices.Extension>
        Public Sub SetWaterMark(ByVal box As Windows.Forms.TextBox, ByVal hint As String)
            If box.Text <> "" Then Return
            box.Text = hint
            box.ForeColor = Drawing.Color.Gray
            AddHandler box.Enter, Sub()
                                      If box.ForeColor = Drawing.Color.Gray Then box.Text = "" : box.ForeColor = Drawing.SystemColors.WindowText
                                  End Sub
        End Sub
    End Module
End Namespace
