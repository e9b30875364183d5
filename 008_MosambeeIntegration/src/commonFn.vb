' Shared state and helpers for a payment add-on. init parses the incoming JSON request into
' module-level fields (counter, product, server and offline flags, contact) and logs it to
' MED_DIGITAL_TRAN_HISTORY. The config routines read and write MED_ADDON_PAYMENT_INFO rows. Every
' database routine repeats one sequence: prepare application properties for PrdName, initialise
' the shared connection object, then open classConnection on mainDBname, in local mode only when
' the request said offline and not server. init must therefore run first, because those fields
' stay empty until it does. WRequest posts to a server and turns any failure into an error JSON
' string.
Option Compare Text
Imports Newtonsoft.Json.Linq

Module commonFn

    ''' <summary>
    ''' Module-wide state filled by init; IsServer, IsOffline and IsTouchDevice hold lower-cased
    ''' JSON text such as "true" or "false" rather than Booleans, and are compared as strings.
    ''' </summary>
    Public response, prod_name, IsServer, IsOffline, cntrName, IsConfigEdit, mac, mail, phno, mainDBname, IsTouchDevice As String

    ''' <summary>
    ''' Wraps response; tagCheck leaves its failure JSON here for the caller to read.
    ''' </summary>
    Public Property Res() As String
        Get
            Return response
        End Get
        Set(ByVal value As String)
            response = value
        End Set
    End Property

    ''' <summary>
    ''' This value is what InitApplicationPrep and initializeConnectionObject receive in every
    ''' database routine below.
    ''' </summary>
    Public Property PrdName() As String
        Get
            Return prod_name
        End Get
        Set(ByVal value As String)
            prod_name = value
        End Set
    End Property


    Private Declare Function InternetGetConnectedState Lib "wininet" (ByRef dwFlags As Integer, ByVal dwReserved As Integer) As Integer

    ''' <summary>
    ''' True only when the WinINet call returns 1; the connection-type flags it reports are ignored.
    ''' </summary>
    Public Function IsInternetOn() As Boolean
        Dim flags As Integer = 0
        Dim x As Integer = InternetGetConnectedState(flags, 0)
        If x = 1 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a '...' SQL literal, e.g. it's becomes
    ''' it''s; Nothing becomes an empty string.
    ''' </summary>
    Private Function EscapeSql(ByVal value As String) As String
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Expects a JSON object with CounterName, ProductName, IsServer, IsOffline, Contact, TxnType
    ''' and Amount; SelectToken returns Nothing for an absent key, so the following ToString throws,
    ''' while IsTouchDevice alone is optional.
    ''' </summary>
    Sub init(ByVal ip As String)
        Dim json_parsed As JObject = JObject.Parse(ip)
        Dim contact_details_json = json_parsed.SelectToken("Contact").ToString
        cntrName = json_parsed.SelectToken("CounterName").ToString
        PrdName = json_parsed.SelectToken("ProductName").ToString
        ' Option Compare Text makes these = tests case-insensitive; mainDBname is set only for the
        ' two RPOS names and otherwise keeps whatever value it already held.
        If PrdName = "RPOS7" Then
            mainDBname = "RPOS7"
        ElseIf PrdName = "RPOS6" Then
            mainDBname = "medishopdb"
        ElseIf PrdName = "DE" Or PrdName = "DE6" Then
        End If
        IsServer = json_parsed.SelectToken("IsServer").ToString.ToLower
        IsOffline = json_parsed.SelectToken("IsOffline").ToString.ToLower
        ' The raw text is searched, not the parsed object, so the word appearing anywhere, even
        ' inside another value, takes this branch.
        If ip.ToLower.Contains("istouchdevice") = True Then
            IsTouchDevice = json_parsed.SelectToken("IsTouchDevice").ToString.ToLower
        Else
            IsTouchDevice = "false"
        End If


        ' Contact holds a JSON array; only its first element's Mail and PhNo are read.
        Dim obj = JArray.Parse(contact_details_json).First
        mail = obj("Mail").ToString
        phno = obj("PhNo").ToString
        Dim key As String = json_parsed.SelectToken("TxnType").ToString
        Dim price As String = json_parsed.SelectToken("Amount").ToString

        modApplicationPropertyInit_dotNet.InitApplicationPrep(PrdName)
        common_connection.initializeConnectionObject(PrdName)
        Dim connection As classConnection
        ' A local connection (second argument True) is used only for an offline counter that is
        ' not the server; e.g. IsOffline "true" with IsServer "true" still takes the default
        ' constructor.
        If IsOffline = "true" And IsServer = "false" Then
            connection = New classConnection(mainDBname, True)
        Else
            connection = New classConnection(mainDBname)
        End If

        ' Records the request before any payment call: vendor code 1003, TxnType as pay type,
        ' 'request' as transaction id, the whole input JSON as response text and 'P' as POS
        ' status, stamped with local time on a 24-hour clock.
        connection.ExecuteQryUHE("insert into MED_DIGITAL_TRAN_HISTORY(MDTH_VENDOR_CODE,MDTH_CTR_CODE,MDTH_TRAN_DATETIME,MDTH_PAY_TYPE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT,MDTH_TRAN_STATUS,MDTH_TRAN_RESPONSE,MDTH_POS_TRAN_STATUS,MDTH_RESPONSE_ID) values(1003,'" & EscapeSql(cntrName) & "','" & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "','" & EscapeSql(key) & "','request','','" & EscapeSql(price) & "',1,'" & EscapeSql(ip) & "','P',1)", True)
    End Sub
    ''' <summary>
    ''' Returns the SHA-512 digest of the UTF-8 bytes as lowercase hex: 64 bytes become
    ''' BitConverter's dash-separated form, dashes are removed, giving 128 characters.
    ''' </summary>
    Function EncryptSHA512Managed(ByVal ClearString As String) As String
        Dim bytClearString() As Byte = System.Text.Encoding.UTF8.GetBytes(ClearString)
        Dim sha As New System.Security.Cryptography.SHA512Managed()
        Return [BitConverter].ToString(sha.ComputeHash(bytClearString)).Replace("-", "").ToLower()
    End Function

    Function WRequest(ByVal URL As String, ByVal POSTdata As String) As String
        Try
            ' Both settings live on ServicePointManager and are process-wide, so they also govern
            ' every later request the application makes; only TLS 1.2 is offered.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf AcceptAllCertifications)
            System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
            Dim objRequest As System.Net.WebRequest = System.Net.WebRequest.Create(URL)
            objRequest.Method = "POST"
            ' 20000 ms is 20 seconds; a timeout raises a WebException handled by the Catch below.
            objRequest.Timeout = 20000
            Dim POSTbuffer As Byte() = System.Text.Encoding.UTF8.GetBytes(POSTdata)
            ' ContentLength is the byte count of the UTF-8 encoding, not the string length, so
            ' each non-ASCII character counts as several bytes.
            objRequest.ContentLength = POSTbuffer.Length
            Dim objPostStream As System.IO.Stream = objRequest.GetRequestStream()
            objPostStream.Write(POSTbuffer, 0, POSTbuffer.Length)
            objPostStream.Close()
            Dim objResponse As System.Net.HttpWebResponse = objRequest.GetResponse()
            objPostStream = objResponse.GetResponseStream()
            Dim objReader As New System.IO.StreamReader(objPostStream)
            Dim result As String = objReader.ReadToEnd()
            objReader.Close()
            objPostStream.Close()
            objResponse.Close()
            Return result
        Catch ex As Exception
            ErrorHandler.WriteErrorLog(ex.Message, False, "paymentFrm", "", True)
            Dim errObject As New JObject
            errObject("status") = "ERROR"
            errObject("message") = "Cannot connect to server"
            Return errObject.ToString.Trim
        End Try
    End Function
    ''' <summary>
    ''' Checks only wallet requests: when TxnType is "wallet" and Amount is empty it logs, leaves a
    ''' failed JSON in Res and shows a message box; other types pass unchecked, and a missing Amount
    ''' key throws on ToString.
    ''' </summary>
    Sub tagCheck(ByVal input As String)
        Dim request As JObject = JObject.Parse(input)
        Dim tranName = request.SelectToken("TxnType")
        Dim tranamt = request.SelectToken("Amount").ToString
        ' String.Equals is ordinal, so unlike the = comparisons in this module "Wallet" does not
        ' match here.
        If String.Equals(CType(tranName, String), "wallet") Then
            If tranamt = "" Then
                ErrorHandler.WriteErrorLog("Amount is mandatory!", False, "paymentFrm", "", True)
                Res = "{""status"":""failed"",""message"":""Amount missing in JSON request""}"
                MsgBox("Amount is mandatory!")
            End If
        End If
    End Sub

    ''' <summary>The Mosambee server's address: [LOCAL] MOSAMBEESERVER in localdata.ini, else the live one.</summary>
    Function MosambeeServer() As String
        Dim setting As String = getLocalData("MOSAMBEESERVER")
        Return If(String.IsNullOrEmpty(setting), "https://mosambee.cash", setting)
    End Function

    ''' <summary>Opens the on-screen number pad, the POS's touch keyboard, under the box.</summary>
    Sub LoadOnScreenNumpad(ByVal box As Control, ByVal args As Object)
        ' Bottom-left corner of the box in screen coordinates, so the pad opens just below it: a
        ' box at screen (100, 200) with Height 25 gives (100, 225).
        Dim at As Point = box.PointToScreen(New Point(0, box.Height))
        Call New TochKeyboard().callTouchKeyboard(at.X, at.Y)
    End Sub

    Function checktrans(ByVal sourceRefId As String) As String

    End Function

    ''' <summary>
    ''' Reads one setting for a vendor, counter and name; Rows(0) throws when no row matches, and
    ''' with several matches the first returned row wins.
    ''' </summary>
    Function getConfigValue(ByVal vendor_code As Integer, ByVal counter_code As String, ByVal config_name As String) As String
        modApplicationPropertyInit_dotNet.InitApplicationPrep(PrdName)
        common_connection.initializeConnectionObject(PrdName)
        Dim connection As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            connection = New classConnection(mainDBname, True)
        Else
            connection = New classConnection(mainDBname)
        End If

        Dim configValue = connection.GetDataTable("select MAPI_CONFIG_VALUE from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = " & vendor_code & " and MAPI_COUNTER_CODE = '" & EscapeSql(counter_code) & "' and MAPI_CONFIG_NAME = '" & EscapeSql(config_name) & "'", Nothing).Rows(0)("MAPI_CONFIG_VALUE")
        Return configValue


    End Function
    ''' <summary>
    ''' Adds a row without checking for an existing one; updateConfigValue changes a setting already
    ''' stored.
    ''' </summary>
    Sub insertConfigValue(ByVal vendor_code As Integer, ByVal counter_code As String, ByVal config_name As String, ByVal config_value As String)
        modApplicationPropertyInit_dotNet.InitApplicationPrep(PrdName)
        common_connection.initializeConnectionObject(PrdName)
        Dim connection As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            connection = New classConnection(mainDBname, True)
        Else
            connection = New classConnection(mainDBname)
        End If
        connection.ExecuteQryUHE("insert into MED_ADDON_PAYMENT_INFO(MAPI_VENDOR_CODE,MAPI_COUNTER_CODE,MAPI_CONFIG_NAME,MAPI_CONFIG_VALUE) values(" & vendor_code & ",'" & EscapeSql(counter_code) & "','" & EscapeSql(config_name) & "','" & EscapeSql(config_value) & "')", True)
    End Sub
    Sub updateConfigValue(ByVal vendor_code As Integer, ByVal counter_code As String, ByVal config_name As String, ByVal config_value As String)
        modApplicationPropertyInit_dotNet.InitApplicationPrep(PrdName)
        common_connection.initializeConnectionObject(PrdName)
        Dim connection As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            connection = New classConnection(mainDBname, True)
        Else
            connection = New classConnection(mainDBname)
        End If
        connection.ExecuteQryUHE("update MED_ADDON_PAYMENT_INFO set MAPI_CONFIG_VALUE = '" & EscapeSql(config_value) & "' where MAPI_VENDOR_CODE = " & vendor_code & " and MAPI_COUNTER_CODE = '" & EscapeSql(counter_code) & "' and MAPI_CONFIG_NAME = '" & EscapeSql(config_name) & "'", True)
    End Sub
    ''' <summary>
    ''' Removes every setting name for that vendor and counter, not a single one.
    ''' </summary>
    Sub deleteConfigValue(ByVal vendor_code As Integer, ByVal counter_code As String)
        modApplicationPropertyInit_dotNet.InitApplicationPrep(PrdName)
        common_connection.initializeConnectionObject(PrdName)
        Dim connection As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            connection = New classConnection(mainDBname, True)
        Else
            connection = New classConnection(mainDBname)
        End If
        connection.ExecuteQryUHE("delete from MED_ADDON_PAYMENT_INFO where MAPI_VENDOR_CODE = " & vendor_code & " and MAPI_COUNTER_CODE = '" & EscapeSql(counter_code) & "'", True)
    End Sub
    ''' <summary>
    ''' Counts rows for the vendor across all counters, so one configured counter makes this True
    ''' for every counter; a count of "0" gives False.
    ''' </summary>
    Function isCounterConfigured(ByVal vendor_code As Integer) As Boolean
        modApplicationPropertyInit_dotNet.InitApplicationPrep(PrdName)
        common_connection.initializeConnectionObject(PrdName)
        Dim connection As classConnection
        If IsOffline = "true" And IsServer = "false" Then
            connection = New classConnection(mainDBname, True)
        Else
            connection = New classConnection(mainDBname)
        End If

        Dim cnfgcnt = connection.GetDataTable("select count(*) as countVal from med_addon_payment_info where mapi_vendor_code = " & vendor_code & "", Nothing).Rows(0)("countVal").ToString
        If cnfgcnt = "0" Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Certificate callback installed by WRequest; it returns True only when sslPolicyErrors is
    ''' None, so a name mismatch or untrusted chain still fails the request.
    ''' </summary>
    Public Function AcceptAllCertifications(ByVal sender As Object, _
    ByVal certification As System.Security.Cryptography.X509Certificates.X509Certificate, _
    ByVal chain As System.Security.Cryptography.X509Certificates.X509Chain, _
    ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean

        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None

    End Function
End Module
