Imports System.Security.Cryptography
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports System.Text
Imports System.Data
Imports System.Runtime.InteropServices

Module commonFn
    ''' <summary>
    ''' These module-level fields are shared state. init fills the counter, contact, bill, amount
    ''' and mode values from the request, and getMerchantProfile later reads cntrName, PrdName,
    ''' IsOffline and IsServer, so init must run first. IsServer and IsOffline hold lowercased
    ''' strings that are compared with "true" and "false".
    ''' </summary>
    Public mail, phno, paymentAmount, refundAmount, sendNotf, billNo, cntrName, mac, smsConfig, response, prod_name, IsServer, IsOffline, IsConfigEdit, DeviceConfID, failedRRN, RefundUser As String
    Public selectedRow As Object
    Public IsRefundWoi As Boolean = False
    Public txnTypeCode As Integer = 0
    Public uniqueId As String

    ''' <summary>
    ''' Res holds the outgoing JSON status string. ErrorHandler, tagCheck, getMerchantProfile and
    ''' dongleFrm all overwrite it, so the last writer decides what the caller reads.
    ''' </summary>
    Public Property Res() As String
        Get
            Return response
        End Get
        Set(ByVal value As String)
            response = value
        End Set
    End Property

    Public Property PrdName() As String
        Get
            Return prod_name
        End Get
        Set(ByVal value As String)
            prod_name = value
        End Set
    End Property

    ''' <summary>
    ''' The wininet call fills flags with connection-type bits, which IsInternetOn ignores.
    ''' </summary>
    Private Declare Function InternetGetConnectedState Lib "wininet" (ByRef dwFlags As Integer, ByVal dwReserved As Integer) As Integer

    Public Function IsInternetOn() As Boolean
        Dim flags As Integer

        ' Only a return of exactly 1 counts as connected; any other value gives False.
        If InternetGetConnectedState(flags, 0) = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside the single-quoted SQL literals built in
    ''' this module; for example, O'Neil becomes O''Neil. Nothing is returned unchanged, and string
    ''' concatenation then treats it as empty.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

    Sub init(ByVal ip As String)
        ' Each key read below must be present. If one is missing, SelectToken returns Nothing and
        ' ToString throws, and nothing in init catches it.
        Dim inputParam As JObject = JObject.Parse(ip)
        Dim jsonStr, pType, currentDate, currentTime, msg As String
        Dim objDB As classConnection
        jsonStr = inputParam.SelectToken("Contact").ToString()

        cntrName = inputParam.SelectToken("CounterName").ToString()
        PrdName = inputParam.SelectToken("ProductName").ToString()
        smsConfig = inputParam.SelectToken("SMSConfig").ToString()
        IsServer = inputParam.SelectToken("IsServer").ToString().ToLower()
        IsOffline = inputParam.SelectToken("IsOffline").ToString().ToLower()

        ' Only the first Contact element supplies Mail and PhNo. With an empty array, First gives
        ' Nothing and the next line throws.
        Dim array As JArray = JArray.Parse(jsonStr)

        Dim jsonObj As JToken = array.First
        mail = jsonObj("Mail").ToString()
        phno = jsonObj("PhNo").ToString()

        billNo = inputParam.SelectToken("BillNo").ToString()
        currentDate = DateTime.Now.ToString("yyyy/MM/dd")
        currentTime = DateTime.Now.ToString("HH:mm:ss")

        pType = inputParam.SelectToken("TxnType").ToString()

        ' UserId is read only for refund and refundwoi requests.
        If pType = "refund" Or pType = "refundwoi" Then
            RefundUser = inputParam.SelectToken("UserId").ToString()
        End If

        ' StrComp is case-sensitive here, like the = tests. "Refund" or refundwoi sets no amount,
        ' so msg stays Nothing and is stored as an empty string.
        If StrComp(inputParam.SelectToken("TxnType").ToString(), "refund") = 0 Then
            refundAmount = inputParam.SelectToken("Amount").ToString()
            msg = inputParam.SelectToken("Amount").ToString()
        End If


        If StrComp(inputParam.SelectToken("TxnType").ToString(), "card") = 0 Or StrComp(inputParam.SelectToken("TxnType").ToString(), "wallet") = 0 Then
            paymentAmount = inputParam.SelectToken("Amount").ToString()
            msg = inputParam.SelectToken("Amount").ToString()
        End If

        ' This code goes into MDTH_RESPONSE_ID: card or wallet gives 1, refund gives 2, and
        ' anything else, including refundwoi, gives 0.
        If pType = "card" Or pType = "wallet" Then
            txnTypeCode = 1
        ElseIf pType = "refund" Then
            txnTypeCode = 2
        Else
            txnTypeCode = 0
        End If

        InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)

        ' Only an offline, non-server setup passes True to classConnection; every other
        ' combination uses the one-argument constructor.
        If IsOffline = "true" And IsServer = "false" Then
            objDB = New classConnection(PrdName, True)
        Else
            objDB = New classConnection(PrdName)
        End If
        ' The request is recorded as a history row with vendor code 1001, status 1, the literal
        ' 'request' as transaction id, the amount text and the whole input JSON as the response
        ' column.
        objDB.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1001,'" + SqlText(cntrName) + "','" + DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") + "','" + SqlText(pType) + "','request','','" + SqlText(msg) + "',1,'" + SqlText(ip) + "',''," & txnTypeCode & ")", True)
    End Sub

    ''' <summary>
    ''' Encrypts UTF-8 text with Rijndael using a 128-bit block and key, ECB mode and PKCS7 padding,
    ''' then returns Base64. The key is the UTF-8 bytes of token, so token must encode to exactly 16
    ''' bytes. For example, 20 bytes of text pad to 32 bytes, which become 44 Base64 characters.
    ''' </summary>
    Function EnCrypt(ByVal text As String, ByVal token As String) As String
        Dim Crypto As New RijndaelManaged()
        Dim Crypted As Byte()
        Dim EncrStream As CryptoStream
        Dim mstream As MemoryStream
        Dim Encryptor As ICryptoTransform
        Dim Buffer As Byte()
        Crypto.BlockSize = 128
        Crypto.KeySize = 128
        Crypto.Padding = PaddingMode.PKCS7
        Crypto.Mode = CipherMode.ECB

        'Key Setter
        Crypto.Key = System.Text.Encoding.UTF8.GetBytes(token)
        Encryptor = Crypto.CreateEncryptor

        'Encryption
        mstream = New MemoryStream()
        EncrStream = New CryptoStream(mstream, Encryptor, CryptoStreamMode.Write)
        Buffer = System.Text.Encoding.UTF8.GetBytes(text)
        EncrStream.Write(Buffer, 0, Buffer.Length)
        EncrStream.FlushFinalBlock()
        Crypted = mstream.ToArray()
        Console.WriteLine("byte :" + Crypted(0).ToString)
        Return Convert.ToBase64String(Crypted)

    End Function

    ''' <summary>
    ''' Reverses EnCrypt: it takes Base64 input and needs the same 16-byte key and settings.
    ''' </summary>
    Function Decrypt(ByVal cryptText As String, ByVal token As String) As String
        Dim Crypto As New RijndaelManaged()
        Dim Crypted As Byte()
        Dim EncrStream As CryptoStream
        Dim Decryptor As ICryptoTransform
        Crypto.BlockSize = 128
        Crypto.KeySize = 128
        Crypto.Padding = PaddingMode.PKCS7
        Crypto.Mode = CipherMode.ECB
        'Key Setter
        Crypto.Key = System.Text.Encoding.UTF8.GetBytes(token)
        Decryptor = Crypto.CreateDecryptor()

        'Decryption
        Crypted = Convert.FromBase64String(cryptText)
        ' Ciphertext length is always enough room, because PKCS7 plaintext is shorter than its
        ' ciphertext. The count returned by Read gives the real plaintext length.
        Dim plainBytes(Crypted.Length - 1) As Byte
        Dim mstream2 As New MemoryStream(Crypted)
        EncrStream = New CryptoStream(mstream2, Decryptor, CryptoStreamMode.Read)
        Dim count As Integer = EncrStream.Read(plainBytes, 0, plainBytes.Length)
        Return System.Text.Encoding.UTF8.GetString(plainBytes, 0, count)
    End Function

    ''' <summary>
    ''' Asks the SDK for the merchant profile of the counter that init set, then writes the profile
    ''' details into JIO_INTG_DTL. Two connections are opened: one for the lookup and token-failure
    ''' delete, and one for the update.
    ''' </summary>
    Sub getMerchantProfile()
        Dim profile As String
        Dim encryptedReq As String
        Dim merProfileString As String
        Dim reqParams As String
        Dim merchantname As String
        Dim superMerchantId As String
        Dim mccCode As String
        Dim objDB As classConnection
        Dim merchantId As String
        Dim tid As String
        Dim respCode As String
        Dim message As String
        Dim notificationNum As String
        Dim data As DataTable
        Dim storedToken As String
        Dim businessName As String
        Dim issueRefund As String
        Dim tipPermission As String
        Dim tipPercent As String

        Dim objDBFailOff As classConnection

        Dim terminalList As String
        InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)

        If IsOffline = "true" And IsServer = "false" Then
            objDB = New classConnection(PrdName, True)
            objDBFailOff = New classConnection(PrdName, True)
        Else
            objDB = New classConnection(PrdName)
            objDBFailOff = New classConnection(PrdName)

        End If

        Try
            ' Column order matters here: the first two columns are taken as merchant id and
            ' terminal id. If no row matches, an exception is thrown and the Catch logs it.
            data = objDB.GetDataTable("select * from JIO_INTG_DTL where counter_name = '" & SqlText(cntrName) & "'", Nothing)
            merchantId = data.Rows(0).Item(0)
            tid = data.Rows(0).Item(1)

            Dim jioObj As New jioIntegrationClass
            storedToken = jioObj.GetToken()

            'Requesting Merchant Profile
            reqParams = "requestType=1006&mid=" & merchantId & "&tid=" & tid
            ' The first 16 characters of the stored token are the key; a shorter token makes
            ' Substring throw.
            encryptedReq = EnCrypt(Trim(reqParams), storedToken.Substring(0, 16))
            Dim plugnplay As New JioMoneyWinSDK.PlugNPlay
            ' The request goes out as type 1006 with amount "0.00" against "PROD".
            profile = plugnplay.doTransaction(encryptedReq, merchantId, tid, "0.00", 1006, "PROD", Nothing)
            Dim objRes As JObject = JObject.Parse(profile)
            ' The reply comes in two shapes. Without merProfile, the code and message sit in the
            ' first element of the result array; otherwise responseCode is top-level.
            If profile.Contains("merProfile") = False Then
                Dim array As JArray = JArray.Parse(objRes.SelectToken("result").ToString)
                Dim jsonObj As JToken = array.First
                'responseCode and message
                respCode = jsonObj.SelectToken("responseCode").ToString()
                message = jsonObj.SelectToken("message").ToString()
            Else
                respCode = objRes.SelectToken("responseCode").ToString()
            End If

            ' Any code other than 0200 and 9999 is parsed as a profile. If such a reply has no
            ' merProfile, SelectToken gives Nothing and ToString throws into the Catch.
            If respCode <> "0200" And respCode <> "9999" Then
                merProfileString = objRes.SelectToken("merProfile").ToString()

                Dim array As JArray = JArray.Parse(merProfileString)
                Dim jsonObj As JToken = array.First
                'Merchant Name,superMerchantCode,tipFlag,tipPercentage,notificationNumber,mccCode 
                merchantname = jsonObj.SelectToken("merName").ToString()
                superMerchantId = jsonObj.SelectToken("superMerchantId").ToString()
                mccCode = jsonObj.SelectToken("mccCode").ToString()
                businessName = jsonObj.SelectToken("businessName").ToString()
                tipPermission = jsonObj.SelectToken("tipPermission").ToString()
                ' When tipPermission is "N", tipPercent stays Nothing and is stored as empty.
                If tipPermission <> "N" Then
                    tipPercent = jsonObj.SelectToken("tipPercent").ToString()
                End If

                notificationNum = jsonObj.SelectToken("notificationNumber").ToString()

                'Terminal List
                terminalList = jsonObj.SelectToken("terminalList").ToString()

                Dim array2 As JArray = JArray.Parse(terminalList)
                Dim jsonObj2 As JToken = array2.First
                ' The refund permission is taken only from the first terminal in the list.
                issueRefund = jsonObj2.SelectToken("permissions")("issueRefund").ToString()

                message = objRes.SelectToken("responseMessage")
            End If

            If respCode = "0000" Then
                Res = "{""status"":""success"",""message"":""Configured Successfully.""}"
            Else
                Res = "{""status"":""failed"",""message"":""" & message & """}"
                ' A message containing "Invalid token" deletes this counter's JIO_INTG_DTL row.
                If message.Contains("Invalid token") Then
                    objDB.ExecuteQryUHE("delete from jio_intg_dtl where counter_name = '" & SqlText(cntrName) & "'", True)
                End If
            End If

            ' This is the same code test as above, so the update runs only when the profile was
            ' parsed.
            If String.Compare(respCode, "0200") <> 0 And String.Compare(respCode, "9999") <> 0 Then

                ' A missing or non-Base64 newToken makes Decrypt throw, which skips the update and
                ' the token save.
                Dim newToken As String = Decrypt(objRes.SelectToken("newToken"), storedToken.Substring(0, 16))
                'Update Into MerchantProfile Table
                objDBFailOff.ExecuteQryUHE("update JIO_INTG_DTL set merchant_name = '" & SqlText(merchantname) & "' , super_merchant_id = '" & SqlText(superMerchantId) & "',mcc_code = '" & SqlText(mccCode) & "',business_name = '" & SqlText(businessName) & "',tip_permission = '" & SqlText(tipPermission) & "',tip_percent = '" & SqlText(tipPercent) & "',notification_number = '" & SqlText(notificationNum) & "',issue_refund = '" & SqlText(issueRefund) & "' where counter_name = '" & SqlText(cntrName) & "' ", True)

                ' The whole raw profile response is handed to SetNewToken.
                jioObj.SetNewToken(profile)

            End If
        Catch ex As Exception
            ' isError is False, so no alert starts, but Res still becomes a failed-status JSON
            ' with the exception message.
            WriteErrorLog(ex.Message, False, "getMerchantProfile", "", True)
        End Try

    End Sub

    ''' <summary>
    ''' Checks the mandatory fields for card, wallet and refund. On failure it logs, sets Res and
    ''' shows a message box, but returns nothing and does not throw, so the caller must inspect Res.
    ''' Other TxnType values pass unchecked, and a field that is missing entirely throws instead.
    ''' </summary>
    Sub tagCheck(ByVal input As String)
        Dim inputparams As JObject = JObject.Parse(input)
        Select Case inputparams.SelectToken("TxnType")
            Case "card"
                If "" = inputparams.SelectToken("Amount").ToString() Then
                    WriteErrorLog("Amount is mandatory!", False, "paymentFrm", "", True)
                    Res = "{""status"":""failed"",""message"":""Amount missing in JSON request""}"
                    MsgBox("Amount is mandatory!")
                End If
            Case "wallet"
                If "" = inputparams.SelectToken("Amount").ToString() Then
                    WriteErrorLog("Amount is mandatory!", False, "paymentFrm", "", True)
                    Res = "{""status"":""failed"",""message"":""Amount missing in JSON request""}"
                    MsgBox("Amount is mandatory!")
                End If

            Case "refund"
                ' Or evaluates both sides, so a missing Amount throws even when BillNo is empty.
                If "" = inputparams.SelectToken("BillNo").ToString() Or "" = inputparams.SelectToken("Amount").ToString() Then
                    WriteErrorLog("RR Number and Amount are mandatory!", False, "paymentFrm", "", True)
                    Res = "{""status"":""failed"",""message"":""RR Number/Amount is missing in JSON request""}"
                    MsgBox("RR Number and Amount are mandatory!")
                End If
        End Select
    End Sub
End Module
