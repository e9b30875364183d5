' Runs payment, refund and terminal-setup dialogs for one counter from JSON requests, and keeps
' that counter's row in the JIO_INTG_DTL table. InitPayConnect must run first: it copies the
' request's counter name, MAC, product name and server/offline flags into shared values that every
' later query and connection choice reads. PerformTransaction and InitPayConnect both make sure
' the counter row exists, inserting it through ExecuteScripts and opening TerminalConfig when it
' is missing. Dialogs and getMerchantProfile report back through the shared Res string, which each
' public entry point clears on entry and returns. GetToken and SetNewToken read and replace the
' stored token for the counter.
Imports Newtonsoft.Json.Linq

Public Class jioIntegrationClass
    ''' <summary>
    ''' server and offline keep the raw IsServer and IsOffline strings from the most recent
    ''' InitPayConnect request.
    ''' </summary>
    Public response, server, offline As String
    ''' <summary>
    ''' CounterName and MacId are also copied into the shared cntrName and mac, which are the values
    ''' the queries actually use.
    ''' </summary>
    Dim type, CounterName, MacId As String

    Public Const ClassId As String = ""
    Public Const InterfaceId As String = ""
    Public Const EventsId As String = ""

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal; for example a'b
    ''' becomes a''b.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Returns Res as it stands after the chosen dialog closes, so a TxnType outside the four
    ''' handled values returns an empty string.
    ''' </summary>
    Public Function PerformTransaction(ByVal jsonIp As String) As String
        Res = ""
        Dim cardPayment As cardPaymentFrm
        Dim con As classConnection
        Dim payFrm As paymentFrm
        Dim refund As refundFrm
        ' Every branch picks the connection the same way: the extra True argument is passed only
        ' when IsServer is exactly "false" and IsOffline is exactly "true". It then makes sure a
        ' JIO_INTG_DTL row exists for the counter before opening its payment form.
        Try
            Dim reqCollection As JObject = JObject.Parse(jsonIp)
            tagCheck(jsonIp)
            Call init(jsonIp)
            Select Case CStr(reqCollection.SelectToken("TxnType"))
                Case "wallet"
                    If IsServer = "false" And IsOffline = "true" Then
                        con = New classConnection(PrdName, True)
                    Else
                        con = New classConnection(PrdName)
                    End If
                    Dim dt As DataTable
                    dt = con.GetDataTable("select * from jio_intg_dtl where counter_name = '" & SqlText(cntrName) & "'", Nothing)
                    ' No row means this counter was never set up. ExecuteScripts with True skips
                    ' the create-table step and only inserts counter_name and mac_id, and
                    ' TerminalConfig then collects the rest.
                    If dt.Rows.Count = 0 Then
                        ExecuteScripts(PrdName, True)
                        Dim configFrm As New TerminalConfig
                        configFrm.ShowDialog()
                        configFrm.Dispose()
                        ' A "failed" result after the config dialog or after getMerchantProfile
                        ' stops here, before the payment form opens.
                        If Res.Contains("failed") Then
                            Return Res
                        End If
                        getMerchantProfile()
                        If Res.Contains("failed") Then
                            Return Res
                        End If
                    End If
                    payFrm = New paymentFrm
                    ' The amount comes from the request and is locked, so the operator cannot
                    ' change it in the form.
                    payFrm.amountText.Text = reqCollection.SelectToken("Amount")
                    payFrm.amountText.Enabled = False
                    payFrm.ShowDialog()
                    payFrm.Dispose()
                Case "card"
                    If IsServer = "false" And IsOffline = "true" Then
                        con = New classConnection(PrdName, True)
                    Else
                        con = New classConnection(PrdName)
                    End If
                    Dim dt As DataTable
                    dt = con.GetDataTable("select * from jio_intg_dtl where counter_name = '" & SqlText(cntrName) & "'", Nothing)
                    If dt.Rows.Count = 0 Then
                        ExecuteScripts(PrdName, True)
                        Dim configFrm As New TerminalConfig
                        configFrm.ShowDialog()
                        configFrm.Dispose()
                        If Res.Contains("failed") Then
                            Return Res
                        End If
                        getMerchantProfile()
                        If Res.Contains("failed") Then
                            Return Res
                        End If
                    End If
                    cardPayment = New cardPaymentFrm
                    cardPayment.ShowDialog()
                    cardPayment.Dispose()
                Case "refund"
                    If IsServer = "false" And IsOffline = "true" Then
                        con = New classConnection(PrdName, True)
                    Else
                        con = New classConnection(PrdName)
                    End If
                    Dim dt As DataTable
                    dt = con.GetDataTable("select * from jio_intg_dtl where counter_name = '" & SqlText(cntrName) & "'", Nothing)
                    If dt.Rows.Count = 0 Then
                        ExecuteScripts(PrdName, True)
                        Dim configFrm As New TerminalConfig
                        configFrm.ShowDialog()
                        configFrm.Dispose()
                        If Res.Contains("failed") Then
                            Return Res
                        End If
                        getMerchantProfile()
                        If Res.Contains("failed") Then
                            Return Res
                        End If
                    End If
                    refund = New refundFrm
                    ' BillNo from the request fills the locked rrnText box, while the refund
                    ' amount comes from the shared refundAmount value.
                    refund.rrnText.Text = reqCollection.SelectToken("BillNo")
                    refund.rrnText.Enabled = False
                    refund.refundText.Text = refundAmount
                    refund.ShowDialog()
                    refund.Dispose()
                Case "refundwoi"
                    If IsServer = "false" And IsOffline = "true" Then
                        con = New classConnection(PrdName, True)
                    Else
                        con = New classConnection(PrdName)
                    End If
                    Dim dt As DataTable
                    dt = con.GetDataTable("select * from jio_intg_dtl where counter_name = '" & SqlText(cntrName) & "'", Nothing)
                    If dt.Rows.Count = 0 Then
                        ExecuteScripts(PrdName, True)
                        Dim configFrm As New TerminalConfig
                        configFrm.ShowDialog()
                        configFrm.Dispose()
                        If Res.Contains("failed") Then
                            Return Res
                        End If
                        getMerchantProfile()
                        If Res.Contains("failed") Then
                            Return Res
                        End If
                    End If
                    Dim refundWo As New refundWoItem
                    refundWo.ShowDialog()
                    refundWo.Dispose()
            End Select
        Catch ex As Exception
            ' Exceptions are logged and not rethrown, so the caller receives whatever Res held
            ' when the error happened.
            WriteErrorLog(ex.Message, False, "jioIntegrationClass", "", True)
        Finally
            payFrm = Nothing
            refund = Nothing
        End Try
        Return Res
    End Function

    Public Function InitPayConnect(ByVal RequestPhrase As String) As String
        Res = ""
        Try
            Dim reqCollection As JObject = JObject.Parse(RequestPhrase)
            ' Reads every request field once. IsServer and IsOffline are stored both in the
            ' instance fields and in the shared values that the connection choice elsewhere
            ' depends on.
            type = reqCollection.SelectToken("IntegrationType")
            CounterName = reqCollection.SelectToken("CounterName")
            cntrName = CounterName
            MacId = reqCollection.SelectToken("MacID")
            mac = MacId
            PrdName = reqCollection.SelectToken("ProductName")
            server = reqCollection.SelectToken("IsServer")
            offline = reqCollection.SelectToken("IsOffline")
            IsServer = reqCollection.SelectToken("IsServer")
            IsOffline = reqCollection.SelectToken("IsOffline")
            IsConfigEdit = reqCollection.SelectToken("IsConfigEdit")
            ' Both preparation calls run before any classConnection is built for the product.
            InitApplicationPrep(PrdName)
            initializeConnectionObject(PrdName)
            Dim confDet As classConnection
            If IsServer = "false" And IsOffline = "true" Then
                confDet = New classConnection(PrdName, True)
            Else
                confDet = New classConnection(PrdName)
            End If
            Dim userDetails As DataTable = confDet.GetDataTable("select * from JIO_INTG_DTL where counter_name = '" & SqlText(cntrName) & "'", Nothing)
            ' An edit request ("1") with an existing row only reopens the configuration and
            ' refreshes the merchant profile. If IsConfigEdit is "1" but no row exists, the code
            ' falls through to the first-time path below.
            If IsConfigEdit = "1" And userDetails.Rows.Count > 0 Then
                Dim config As New TerminalConfig
                config.ShowDialog()
                config.Dispose()
                ' Either "exit about screen" or "failed" in Res stops the method before
                ' getMerchantProfile is called.
                If Res.Contains("exit about screen") Or Res.Contains("failed") Then
                    Return Res
                End If
                Call getMerchantProfile()
                Return Res
            End If
            Dim chk As DataTable = confDet.GetDataTable("select * from sys.tables where name = 'JIO_INTG_DTL'", Nothing)
            Dim con As classConnection
            If IsServer = "false" And IsOffline = "true" Then
                con = New classConnection(PrdName, True)
            Else
                con = New classConnection(PrdName)
            End If
            ' The row is queried again through a separate connection. Only a missing row leads to
            ' the insert and the configuration dialog; otherwise the code goes straight to the Res
            ' check and the profile call.
            Dim dt As DataTable = con.GetDataTable("select * from JIO_INTG_DTL where counter_name = '" & SqlText(cntrName) & "'", Nothing)
            If dt.Rows.Count = 0 Then
                ExecuteScripts(PrdName, True)
                Dim config As New TerminalConfig
                config.ShowDialog()
                config.Dispose()
            End If
            If Res.Contains("exit about screen") Or Res.Contains("failed") Then
                Return Res
            End If
            Call getMerchantProfile()
        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "jioIntegrationClass", "", False)
        End Try
        Return Res
    End Function

    ''' <summary>
    ''' The JSON is parsed outside any Try block, so malformed input raises an exception to the
    ''' caller.
    ''' </summary>
    Public Function ConfigureDevice(ByVal RequestPhrase As String) As String
        Res = ""
        Dim reqCollection As JObject = JObject.Parse(RequestPhrase)
        CounterName = reqCollection.SelectToken("CounterName")
        cntrName = CounterName
        Dim config As New dongleFrm
        Dim mapMyDevice As New mapMyDevice
        config.ShowDialog()
        config.Dispose()
        ' mapMyDevice is shown only when the dongle dialog has put "success" into Res; any other
        ' result is returned as it is.
        If Res.Contains("success") Then
            mapMyDevice.ShowDialog()
            mapMyDevice.Dispose()
        Else
            Return Res
        End If
        Return Res
    End Function

    ''' <summary>
    ''' With isTableCreated False, the method creates JIO_INTG_DTL with thirteen varchar(50)
    ''' columns. The insert fills only counter_name and mac_id, so in a table created here every
    ''' other column starts as NULL until the configuration writes it.
    ''' </summary>
    Private Sub ExecuteScripts(ByVal DbName As String, ByVal isTableCreated As Boolean)
        Try
            initializeConnectionObject(DbName)
            Dim con As classConnection
            Dim con1 As classConnection
            If IsServer = "false" And IsOffline = "true" Then
                con = New classConnection(DbName, True)
                con1 = New classConnection(DbName, True)
            Else
                con = New classConnection(DbName)
                con1 = New classConnection(DbName)
            End If
            If isTableCreated = False Then
                con.ExecuteQryUHE("create table JIO_INTG_DTL(mid varchar(50),tid varchar(50),counter_name varchar(50),mac_id varchar(50),token varchar(50),merchant_name varchar(50),super_merchant_id varchar(50),mcc_code varchar(50),business_name varchar(50),tip_permission varchar(50),tip_percent varchar(50),notification_number varchar(50),issue_refund varchar(50))", True)
            End If
            con1.ExecuteQryUHE("insert into JIO_INTG_DTL(counter_name,mac_id) values('" & SqlText(cntrName) & "','" & SqlText(mac) & "')", True)
            con.closeConnection()
            con1.closeConnection()
        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "jioIntegrationClass", "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first token found for the counter. If no row exists, or the token is NULL and
    ''' CStr cannot convert it, the exception is logged and an empty string is returned.
    ''' </summary>
    Public Function GetToken() As String
        Dim con As classConnection
        Dim dt As DataTable
        Dim token As String = ""
        Try
            InitApplicationPrep(PrdName)
            initializeConnectionObject(PrdName)
            If IsOffline = "true" And IsServer = "false" Then
                con = New classConnection(PrdName, True)
            Else
                con = New classConnection(PrdName)
            End If
            dt = con.GetDataTable("select token from JIO_INTG_DTL where counter_name = '" & SqlText(cntrName) & "'", Nothing)
            token = CStr(dt.Rows(0).Item(0))
        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "jioIntegrationClass", "", False)
        End Try
        Return token
    End Function

    Public Sub SetNewToken(response As String)
        Dim con As classConnection
        ' Parsing happens before the Try block, so invalid JSON raises an exception to the caller
        ' instead of being logged.
        Dim reqCollection As JObject = JObject.Parse(response)
        Try
            InitApplicationPrep(PrdName)
            initializeConnectionObject(PrdName)
            If IsOffline = "true" And IsServer = "false" Then
                con = New classConnection(PrdName, True)
            Else
                con = New classConnection(PrdName)
            End If
            ' The stored token must be read before the update, because its first 16 characters are
            ' the key for decrypting newToken. For example, with a 32-character stored token,
            ' characters 0 to 15 form the key. A stored token shorter than 16 characters,
            ' including the empty string GetToken returns on error, makes Substring throw, and
            ' nothing is updated.
            Dim storedToken As String = GetToken()
            Dim newToken As String = Decrypt(CStr(reqCollection.SelectToken("newToken")), storedToken.Substring(0, 16))
            ' The decrypted value replaces the stored token, so the next SetNewToken call takes
            ' its key from the first 16 characters of this new token.
            con.ExecuteQryUHE("update JIO_INTG_DTL set token = '" & SqlText(newToken) & "' where counter_name = '" & SqlText(cntrName) & "'", True)
        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "jioIntegrationClass", "", False)
        End Try
    End Sub
End Class
