Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net
Imports Newtonsoft.Json.Linq
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Data

Module commonFn
    ''' <summary>
    ''' Module-level state is shared by every caller in the process. init and InitPayConnect fill
    ''' it, and later helpers and forms read it, so values persist until the next request overwrites
    ''' them.
    ''' </summary>
    Public mail, phno, paymentAmount, refundAmount As String
    Public prod_name As String = "RPOS7"
    Public sendNotf, billNo, cntrName, mac As String
    Public smsConfig, response As String
    Public IsServer As String, IsOffline As String
    ''' <summary>
    ''' This is 0 for any type other than card, wallet or refund. init sets it, and it is stored as
    ''' MDTH_RESPONSE_ID.
    ''' </summary>
    Public txnTypeCode As Integer = 0
    Public IsConfigEdit As String
    Public DeviceConfID As String
    'Refund Woi
    Public IsRefundWoi As Boolean = False
    Public failedRRN As String
    Public RefundUser As String
    Public selectedRow As Object
    Private Declare Function InternetGetConnectedState Lib "wininet" (ByRef dwFlags As Integer, ByVal dwReserved As Integer) As Integer
    ''' <summary>
    ''' Backed by the response field. WriteErrorLog, tagCheck and the integration class all write
    ''' it, and the integration entry points return it as their JSON result.
    ''' </summary>
    Public Property Res As String
        Get
            Res = response
        End Get
        Set(value As String)
            response = value
        End Set
    End Property
    Public Property PrdName As String
        Get
            PrdName = prod_name
        End Get
        Set(value As String)
            prod_name = value
        End Set
    End Property
    ''' <summary>
    ''' Returns True only when the wininet call returns exactly 1. The connection flags written to
    ''' dwFlags are not examined.
    ''' </summary>
    Public Function IsInternetOn() As Boolean
        Dim dwFlags As Integer
        If InternetGetConnectedState(dwFlags, 0) = 1 Then
            IsInternetOn = True
        Else
            IsInternetOn = False
        End If
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil. Nothing is returned unchanged and concatenates as an empty string.
    ''' </summary>
    Private Function SqlText(value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Parses the request JSON into the shared fields and records it as a request row in
    ''' MED_DIGITAL_TRAN_HISTORY. Contact, CounterName, ProductName, SMSConfig, IsServer, IsOffline,
    ''' BillNo and TxnType must all be present, since ToString is called on each lookup. Contact
    ''' must hold a non-empty array, and only its first entry supplies Mail and PhNo.
    ''' </summary>
    Public Sub init(ip As String)
        Dim conn As classConnection
        Dim jsonObj = JObject.Parse(ip)
        Dim contact As String = jsonObj.SelectToken("Contact").ToString()
        cntrName = jsonObj.SelectToken("CounterName").ToString()
        PrdName = jsonObj.SelectToken("ProductName").ToString()
        smsConfig = jsonObj.SelectToken("SMSConfig").ToString()
        IsServer = jsonObj.SelectToken("IsServer").ToString().ToLower()
        IsOffline = jsonObj.SelectToken("IsOffline").ToString().ToLower()
        Dim arrayObj As JToken = JArray.Parse(contact).First()
        mail = arrayObj("Mail").ToString()
        phno = arrayObj("PhNo").ToString()
        billNo = jsonObj.SelectToken("BillNo").ToString()
        Dim strTxnType As String = jsonObj.SelectToken("TxnType").ToString()
        ' UserId is read only for refund and refundwoi. Other types leave RefundUser as an earlier
        ' call set it.
        If strTxnType = "refund" Or strTxnType = "refundwoi" Then
            RefundUser = jsonObj.SelectToken("UserId").ToString()
        End If
        ' Amount is read only for refund, card and wallet. For refundwoi or any other type,
        ' tempAmt stays Nothing and the stored amount is empty.
        Dim tempAmt As String
        If StrComp(jsonObj.SelectToken("TxnType").ToString(), "refund") = 0 Then
            refundAmount = jsonObj.SelectToken("Amount").ToString()
            tempAmt = jsonObj.SelectToken("Amount").ToString()
        End If
        If StrComp(jsonObj.SelectToken("TxnType").ToString(), "card") = 0 Or StrComp(jsonObj.SelectToken("TxnType").ToString(), "wallet") = 0 Then
            paymentAmount = jsonObj.SelectToken("Amount").ToString()
            tempAmt = jsonObj.SelectToken("Amount").ToString()
        End If

        ' card or wallet gives 1, refund gives 2, and anything else, including refundwoi, gives 0.
        If strTxnType = "card" Or strTxnType = "wallet" Then
            txnTypeCode = 1
        ElseIf strTxnType = "refund" Then
            txnTypeCode = 2
        Else
            txnTypeCode = 0
        End If
        InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)
        ' An offline client that is not the server uses the two-argument connection, and every
        ' other combination uses the default one. Each database helper below repeats this choice
        ' after the same two preparation calls.
        If IsOffline = "true" And IsServer = "false" Then
            conn = New classConnection(PrdName, True)
        Else
            conn = New classConnection(PrdName)
        End If
        ' Logs status 1 under vendor code 1004, with the pay type from TxnType, the literal txnid
        ' 'request', and the full raw request JSON as the response text.
        conn.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1004,'" & SqlText(cntrName) & "','" & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','" & SqlText(strTxnType) & "','request','','" & SqlText(tempAmt) & "',1,'" & SqlText(ip) & "',''," & txnTypeCode & ")", True)


    End Sub
    ''' <summary>
    ''' AES with a 128-bit block in ECB mode and PKCS7 padding, keyed directly by the token's UTF-8
    ''' bytes; these must form a key length the cipher accepts, or setting Key throws. Output is
    ''' Base64, e.g. a 5-byte text pads to one 16-byte block and becomes 24 characters.
    ''' </summary>
    Public Function EnCrypt(ByVal text As String, ByVal token As String) As String
        Dim symmetricKey = New RijndaelManaged() With
        {
            .BlockSize = 128,
            .KeySize = 128,
            .Padding = PaddingMode.PKCS7,
            .Mode = CipherMode.ECB,
            .Key = Encoding.UTF8.GetBytes(token)
        }

        Dim encryptor As ICryptoTransform = symmetricKey.CreateEncryptor()
        Dim cipherTextStream = New MemoryStream()
        Dim cryptoStream = New CryptoStream(cipherTextStream, encryptor, CryptoStreamMode.Write)
        Dim toEncryptedArray As Byte() = Encoding.UTF8.GetBytes(text)
        cryptoStream.Write(toEncryptedArray, 0, toEncryptedArray.Length)
        cryptoStream.FlushFinalBlock()
        Dim encrypArray As Byte() = cipherTextStream.ToArray()
        Console.WriteLine("byte :" & encrypArray(0))
        Return Convert.ToBase64String(encrypArray)
    End Function

    ''' <summary>
    ''' Reverses EnCrypt under the same key rules. A buffer the size of the ciphertext suffices
    ''' because removing padding only shortens it, and only the readCount bytes returned are
    ''' decoded. For example, 16 cipher bytes from a 5-byte text decode to those 5 bytes.
    ''' </summary>
    Public Function Decrypt(ByVal cryptText As String, ByVal token As String) As String
        Dim symmetricKey = New RijndaelManaged() With
        {
            .BlockSize = 128,
            .KeySize = 128,
            .Padding = PaddingMode.PKCS7,
            .Mode = CipherMode.ECB,
            .Key = Encoding.UTF8.GetBytes(token)
        }
        Dim decryptor As ICryptoTransform = symmetricKey.CreateDecryptor()
        Dim encryptedBytes As Byte() = Convert.FromBase64String(cryptText)
        Dim bytes As Byte() = New Byte(encryptedBytes.Length - 1) {}
        Dim memoryStream = New MemoryStream(encryptedBytes)
        Dim cryptoStream = New CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read)
        Dim readCount As Integer = cryptoStream.Read(bytes, 0, bytes.Length)

        Return Encoding.UTF8.GetString(bytes, 0, readCount)
    End Function
    ''' <summary>
    ''' Checks required fields per TxnType. On failure it logs, shows a message box and leaves a
    ''' failed JSON in Res. It returns no result, so callers must inspect Res, and other types are
    ''' not checked.
    ''' </summary>
    Public Sub tagCheck(input As String)
        Dim request As JObject = JObject.Parse(input)
        Dim txnType As JToken = request.SelectToken("TxnType")
        Select Case txnType
            Case "card"
                ' Amount must exist as a key, since a missing key makes ToString throw. Only an
                ' empty value reaches this message.
                If request.SelectToken("Amount").ToString() = "" Then
                    WriteErrorLog("Amount is mandatory!", False, "paymentFrm", "", True)
                    ' Set after WriteErrorLog so this specific message replaces the generic one
                    ' the log call wrote into Res.
                    Res = "{""status"":""failed"",""message"":" & """Amount missing in JSON request""}"
                    MsgBox("Amount is mandatory!")
                    Exit Sub
                End If
            Case "wallet"
                If request.SelectToken("Amount").ToString() = "" Then
                    WriteErrorLog("Amount is mandatory!", False, "paymentFrm", "", True)
                    Res = "{""status"":""failed"",""message"":" & """Amount missing in JSON request""}"
                    MsgBox("Amount is mandatory!")
                    Exit Sub
                End If
            Case "refund"
                ' A refund needs both BillNo and Amount non-empty. Or evaluates both lookups, so
                ' both keys must exist.
                If request.SelectToken("BillNo").ToString() = "" Or request.SelectToken("Amount").ToString() = "" Then
                    WriteErrorLog("RR Number and Amount are mandatory!", False, "paymentFrm", "", True)
                    Res = "{""status"":""failed"",""message"":" & """RR Number/Amount is missing in JSON request""}"
                    MsgBox("RR Number and Amount are mandatory!")
                    Exit Sub
                End If
        End Select
    End Sub
    ''' <summary>
    ''' POSTs POSTdata as UTF-8 JSON and returns the response body. Any failure, including a
    ''' non-success status that GetResponse raises as WebException, is logged, which also puts a
    ''' failed JSON into Res, and the function then returns Nothing.
    ''' </summary>
    Public Function WRequest(URL As String, POSTdata As String, Optional authToken As String = "") As String
        Try
            Dim Request As Net.WebRequest = Net.WebRequest.Create(URL)
            Request.Method = "POST"
            Dim POSTdataByte() As Byte = Encoding.UTF8.GetBytes(POSTdata)
            Request.ContentType = "application/json"
            ' ContentLength is the UTF-8 byte count, not the character count, and must be set
            ' before the request stream is opened.
            Request.ContentLength = POSTdataByte.Length
            If authToken <> "" Then
                Request.Headers.Item("X-Finja-AuthToken") = authToken
            End If
            Dim DataStream As IO.Stream = Request.GetRequestStream()
            DataStream.Write(POSTdataByte, 0, POSTdataByte.Length)
            DataStream.Close()

            Dim WResponse As Net.HttpWebResponse = Request.GetResponse()
            DataStream = WResponse.GetResponseStream()
            Dim reader As New IO.StreamReader(DataStream)
            Dim outfield As String = reader.ReadToEnd()
            reader.Close()
            DataStream.Close()
            WResponse.Close()
            Return outfield
        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "WRequest", "", True)
        End Try
    End Function
    ''' <summary>
    ''' Returns the first column of the first med_shop_mast row. An empty table or a database error
    ''' is logged and yields Nothing.
    ''' </summary>
    Public Function getCustId() As String
        Try
            InitApplicationPrep(PrdName)
            initializeConnectionObject(PrdName)
            Dim conn As classConnection
            If IsOffline = "true" And IsServer = "false" Then
                conn = New classConnection(PrdName, True)
            Else
                conn = New classConnection(PrdName)
            End If
            Dim dtCont As DataTable = conn.GetDataTable("select MSM_CUSTOMERID from med_shop_mast")
            getCustId = dtCont.Rows(0)(0).ToString()
        Catch ex As Exception
            getCustId = Nothing
            WriteErrorLog(ex.Message, False, "getCustId", "", True)
        End Try
    End Function
    ''' <summary>
    ''' There is no Try here, so if no row matches vendor, counter and name, Rows(0) throws to the
    ''' caller.
    ''' </summary>
    Public Function getConfigValue(vendor_code As Integer, counter_code As String, config_name As String) As String
        InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)
        Dim conn As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            conn = New classConnection(PrdName, True)
        Else
            conn = New classConnection(PrdName)
        End If
        getConfigValue = conn.GetDataTable("select MAPI_CONFIG_VALUE from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = " & vendor_code & " and MAPI_COUNTER_CODE = '" & SqlText(counter_code) & "' and MAPI_CONFIG_NAME = '" & SqlText(config_name) & "'").Rows(0)("MAPI_CONFIG_VALUE")
    End Function
    ''' <summary>
    ''' A plain insert with no existence check. ExecuteScripts calls it only after
    ''' isCounterConfigured has found no rows for the counter.
    ''' </summary>
    Public Sub insertConfigValue(vendor_code As Integer, counter_code As String, config_name As String, config_value As String)
        InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)
        Dim conn As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            conn = New classConnection(PrdName, True)
        Else
            conn = New classConnection(PrdName)
        End If
        conn.ExecuteQryUHE("insert into MED_ADDON_PAYMENT_INFO(MAPI_VENDOR_CODE,MAPI_COUNTER_CODE,MAPI_CONFIG_NAME,MAPI_CONFIG_VALUE) values(" & vendor_code & ",'" & SqlText(counter_code) & "','" & SqlText(config_name) & "','" & SqlText(config_value) & "')", True)
    End Sub
    Public Sub updateConfigValue(vendor_code As Integer, counter_code As String, config_name As String, config_value As String)
        InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)
        Dim conn As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            conn = New classConnection(PrdName, True)
        Else
            conn = New classConnection(PrdName)
        End If
        ' The update changes every matching row. Together with the conditional insert below, the
        ' vendor, counter and name end up holding config_value whether or not a row existed.
        conn.ExecuteQryUHE("update MED_ADDON_PAYMENT_INFO set MAPI_CONFIG_VALUE = '" & SqlText(config_value) & "' where MAPI_VENDOR_CODE = " & vendor_code & " and MAPI_COUNTER_CODE = '" & SqlText(counter_code) & "' and MAPI_CONFIG_NAME = '" & SqlText(config_name) & "'", True)
        ' A setting with no row yet (first configuration, or removed by a failed one) is inserted.
        conn.ExecuteParamQry("insert into MED_ADDON_PAYMENT_INFO(MAPI_VENDOR_CODE,MAPI_COUNTER_CODE,MAPI_CONFIG_NAME,MAPI_CONFIG_VALUE) select @p0,@p1,@p2,@p3 where not exists (select 1 from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = @p0 and MAPI_COUNTER_CODE = @p1 and MAPI_CONFIG_NAME = @p2)", vendor_code, counter_code, config_name, config_value)
    End Sub
    ''' <summary>
    ''' Removes every setting of the counter for the vendor. This makes isCounterConfigured return
    ''' False, which triggers seeding and the configuration dialog again.
    ''' </summary>
    Public Sub deleteConfigValue(vendor_code As Integer, counter_code As String)
        InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)
        Dim conn As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            conn = New classConnection(PrdName, True)
        Else
            conn = New classConnection(PrdName)
        End If
        conn.ExecuteQryUHE("delete from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = " & vendor_code & " and MAPI_COUNTER_CODE = '" & SqlText(counter_code) & "'", True)
    End Sub
    Public Function isCounterConfigured(vendor_code As Integer, counter_name As String) As Boolean
        InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)
        Dim conn As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            conn = New classConnection(PrdName, True)
        Else
            conn = New classConnection(PrdName)
        End If
        ' Any setting row counts as configured, even one with blank values. The count is compared
        ' as text against "0".
        If conn.GetDataTable("select count(*) as countVal from med_addon_payment_info where mapi_vendor_code = " & vendor_code & " and mapi_counter_code = '" & SqlText(counter_name) & "'").Rows(0)("countVal").ToString = "0" Then
            isCounterConfigured = False
        Else
            isCounterConfigured = True
        End If
    End Function
    ''' <summary>A Finja server's address: its [LOCAL] setting in localdata.ini, else the given one.</summary>
    Public Function FinjaServer(ByVal key As String, ByVal address As String) As String
        ' An empty entry counts as unset, so it also falls back to address.
        Dim setting As String = getLocalData(key)
        Return If(String.IsNullOrEmpty(setting), address, setting)
    End Function
    ''' <summary>
    ''' Despite its name, this certificate callback returns True only when there are no SSL policy
    ''' errors, so a certificate with any error is rejected.
    ''' </summary>
    Public Function AcceptAllCertifications(ByVal sender As Object, ByVal certification As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function
End Module
