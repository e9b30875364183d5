' Sets up and runs card or wallet payments through modal forms, driven by JSON request strings.
' InitPayConnect parses the setup request into this object's fields and into shared values such as
' cntrName, mac, PrdName, mainDBname, IsServer and IsOffline. It opens a connection and shows
' TerminalConfig when the counter needs configuring. PerformTransaction parses a transaction
' request and shows either the payment form or the status form. Both methods report back through
' the shared Res string. Option Compare Text makes every "=" string test here case-insensitive.
Option Compare Text

Imports V3Common.Acknowlege
Imports V3Common.createTable
Imports V3Common
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class mosambeeIntegrationClass
    Public response As String
    Public server As String
    Public offline As String
    ''' <summary>
    ''' CounterName and MacId are also copied into the shared cntrName and mac, which ExecuteScripts
    ''' writes into the config values.
    ''' </summary>
    Private type As String
    Private CounterName As String
    Private MacId As String

    ''' <summary>
    ''' Runs tagCheck and init on the raw JSON before any dialog is shown. A parse failure throws,
    ''' is logged, and returns Res unchanged.
    ''' </summary>
    Function PerformTransaction(jsonIp As String) As String

        Dim request As JObject
        Try
            request = JObject.Parse(jsonIp)

            Call tagCheck(jsonIp)
            Call init(jsonIp)

            Dim txnType As JToken = request.SelectToken("TxnType")

            ' Because text comparison is in force, "Wallet" also matches. If TxnType is absent,
            ' neither branch runs and Res is returned as is.
            If txnType = "wallet" Then
                ' When the machine is neither server nor online, the connection is built with the
                ' True flag. This pattern repeats throughout the class.
                If IsServer = "false" And IsOffline = "true" Then
                    Dim CurrentObj2 As New classConnection(mainDBname, True)
                Else
                    Dim CurrentObj2 As New classConnection(mainDBname)
                End If
                ' A counter that is not yet configured gets its config values seeded and the setup
                ' dialog shown first. A "failed" result stops before any payment form opens.
                If isCounterConfigured(1003) = False Then
                    ExecuteScripts(PrdName, True)
                    ' needed for terminal related information
                    Dim terminal_config_form As New TerminalConfig
                    terminal_config_form.ShowDialog()
                    terminal_config_form.Dispose()
                    If Res.Contains("failed") Then
                        Return Res
                    End If
                End If
                Dim paymentFrm1 As New paymentFrm
                ' The amount comes from the request and is locked, so only the mobile number can
                ' be edited.
                paymentFrm1.cash_amount_tb.Text = request.SelectToken("Amount")
                paymentFrm1.cash_amount_tb.Enabled = False
                paymentFrm1.cus_mob_num_tb.Text = phno
                paymentFrm1.ShowDialog()
                paymentFrm1.Dispose()
            ElseIf txnType = "status" Then
                Dim statusFrm As New transstatus
                statusFrm.ShowDialog()
                statusFrm.Dispose()
            End If

        Catch ex As Exception
            ' Res is not reset here, so the caller receives whatever it held before the error.
            Call WriteErrorLog(ex.Message, False, "MosambeeIntegrationClass", "", True)
        Finally

        End Try
        Return Res
    End Function
    Public Function InitPayConnect(ByVal RequestPhrase As String) As String
        ' Res is cleared so that results from earlier calls cannot satisfy the Contains checks
        ' below.
        Res = ""

        Try
            Dim Requestjs As JObject = JObject.Parse(RequestPhrase)

            type = Requestjs.SelectToken("IntegrationType")
            CounterName = Requestjs.SelectToken("CounterName")
            cntrName = CounterName
            MacId = Requestjs.SelectToken("MacID")
            mac = MacId

            PrdName = Requestjs.SelectToken("ProductName")
            ' server and offline duplicate the shared IsServer and IsOffline strings.
            server = Requestjs.SelectToken("IsServer")
            offline = Requestjs.SelectToken("IsOffline")
            IsServer = Requestjs.SelectToken("IsServer")
            IsOffline = Requestjs.SelectToken("IsOffline")
            IsConfigEdit = Requestjs.SelectToken("IsConfigEdit")
            ' The product name picks the database. For "DE", "DE6" or any other name, mainDBname
            ' keeps its earlier value.
            If PrdName = "RPOS7" Then
                mainDBname = "RPOS7"
            ElseIf PrdName = "RPOS6" Then
                mainDBname = "medishopdb"
            ElseIf PrdName = "DE" Or PrdName = "DE6" Then
            End If


            ' Both preparation calls run before any classConnection is built.
            InitApplicationPrep(PrdName)
            initializeConnectionObject(PrdName)
            Dim cntObj As classConnection

            If IsServer = "false" And IsOffline = "true" Then
                cntObj = New classConnection(mainDBname, True)
            Else
                cntObj = New classConnection(mainDBname)
            End If


            ' VB's And does not short-circuit, so isCounterConfigured runs even when IsConfigEdit
            ' is not "1". On this edit path the method returns Res straight after the dialog and
            ' skips the rest.
            If IsConfigEdit = "1" And isCounterConfigured(1003) Then
                Dim terminal_config_form As New TerminalConfig
                terminal_config_form.ShowDialog()
                terminal_config_form.Dispose()
                If Res.Contains("exit about screen") Or Res.Contains("failed") Then
                End If
                Return Res
            End If

            Dim dtblPayment As DataTable = cntObj.GetDataTable("select * from sys.tables where name = 'MOSAMBEE_INTG_DTL'", Nothing)

            If IsServer = "false" And IsOffline = "true" Then

                Dim CurrentObj2 As New classConnection(mainDBname, True)
            Else
                Dim CurrentObj2 As New classConnection(mainDBname)
            End If

            ' Passing True means ExecuteScripts inserts only the config values and does not create
            ' the table.
            If isCounterConfigured(1003) = False Then
                ExecuteScripts(PrdName, True)
                ' needed for terminal related information
                Dim terminal_config_form As New TerminalConfig
                terminal_config_form.ShowDialog()
                terminal_config_form.Dispose()
            End If

            ' Res is returned either way; this test only ends the method early.
            If Res.Contains("exit about screen") Or Res.Contains("failed") Then


                Return Res
            End If
        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "mosambeeIntegrationClass", "InitPayConnect", False) ' leaves the failed result
        End Try

        Return Res
    End Function
    Function ConfigureDevice(ByVal RequestPhrase As String) As String
    End Function

    ''' <summary>
    ''' The table is created only when isTableCreated is False. The config values are then inserted
    ''' in order, with counter_name and mac_id taken from the shared globals and the rest left
    ''' blank.
    ''' </summary>
    Private Sub ExecuteScripts(ByVal DbName As String, ByVal isTableCreated As Boolean)

        Try
            initializeConnectionObject(DbName)
            Dim cntObj As classConnection
            Dim cntObj1 As classConnection
            If IsServer = "false" And IsOffline = "true" Then
                cntObj = New classConnection(mainDBname, True)
                cntObj1 = New classConnection(mainDBname, True)
            Else
                cntObj = New classConnection(mainDBname)
                cntObj1 = New classConnection(mainDBname)
            End If

            If isTableCreated = False Then
                Call cntObj.ExecuteQryUHE("create table UPI_INTG_DTL(mid varchar(50),tid varchar(50),upi_counter_name varchar(50),upi_mac_id varchar(50),token varchar(50),merchant_name varchar(50),super_merchant_id varchar(50),mcc_code varchar(50),business_name varchar(50),tip_permission varchar(50),tip_percent varchar(50),notification_number varchar(50),issue_refund varchar(50))", True)
            End If

            insertConfigValue(1003, "SERVE", "counter_name", cntrName)
            insertConfigValue(1003, "SERVE", "PartnerId", "")
            insertConfigValue(1003, "SERVE", "ApiPassword", "")
            insertConfigValue(1003, "SERVE", "PayProMid", "")
            insertConfigValue(1003, "SERVE", "mac_id", mac)
            insertConfigValue(1003, "SERVE", "SecretKey", "")
            insertConfigValue(1003, "SERVE", "failure_count", "")
            cntObj.closeConnection()
            cntObj1.closeConnection()
        Catch ex As Exception
            ' Errors are logged under the "upiIntegrationClass" tag, not this class's name.
            WriteErrorLog(ex.Message, False, "upiIntegrationClass", "", False)
        End Try
    End Sub

End Class
