''' <summary>
''' Offers the entry points the host product calls with JSON text, each returning the shared Res as
''' its result. PerformTransaction runs init, which fills the shared module state and logs the
''' request. For a wallet payment it makes sure the counter has Finja settings, seeding placeholder
''' rows and showing TerminalConfig when none exist, before showing paymentFrm. InitPayConnect fills
''' the same state from a setup request, first wiping the counter's settings when IsConfigEdit is
''' "1", then runs the same seed-and-configure step. Other transaction types pass through with Res
''' as init left it.
''' </summary>
Public Class finjaIntegrationClass
    Public response, server, offline As String
    Dim [type] As String

    Dim CounterName As String
    Dim MacId As String
    Public Function PerformTransaction(jsonIp As String) As String
        ' Cleared first so a result left from an earlier call is not returned. Whatever the
        ' dialogs or error logging put into Res becomes the return value.
        Res = ""
        Try
            Dim obj As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(jsonIp)
            init(jsonIp)
            Select Case obj.SelectToken("TxnType")
                Case "wallet"
                    'DataConnection
                    Dim conn As classConnection
                    If IsServer = "false" And IsOffline = "true" Then
                        conn = New classConnection(PrdName, True)
                    Else
                        conn = New classConnection(PrdName)
                    End If

                    If Not isCounterConfigured(1004, cntrName) Then
                        ExecuteScripts(PrdName, True)
                        Dim configScreen As New TerminalConfig()
                        configScreen.ShowDialog()
                        configScreen.Dispose()
                        ' A Res containing "failed", in any letter case, after the dialog ends the
                        ' call before the payment screen opens.
                        If Res.ToLower().Contains("failed") Then
                            Return Res
                        End If
                    End If
                    Dim screen As New paymentFrm()
                    paymentAmount = obj.SelectToken("Amount")
                    screen.ShowDialog()
                    screen.Dispose()
            End Select

        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "finjaIntegrationClass", "", True)
        End Try
        Return Res
    End Function
    Public Function InitPayConnect(RequestPhrase As String) As String
        Res = ""
        Try
            Dim obj As Newtonsoft.Json.Linq.JObject = Newtonsoft.Json.Linq.JObject.Parse(RequestPhrase)
            [type] = obj.SelectToken("IntegrationType")
            CounterName = obj.SelectToken("CounterName")
            cntrName = CounterName
            MacId = obj.SelectToken("MacID")
            mac = MacId
            PrdName = obj.SelectToken("ProductName")
            server = obj.SelectToken("IsServer")
            offline = obj.SelectToken("IsOffline")
            IsServer = obj.SelectToken("IsServer")
            IsOffline = obj.SelectToken("IsOffline")
            IsConfigEdit = obj.SelectToken("IsConfigEdit")
            ' Deleting the counter's rows makes the check below fail, so an edit request always
            ' reseeds and shows the configuration dialog.
            If IsConfigEdit = "1" Then
                commonFn.deleteConfigValue(1004, commonFn.cntrName)
            End If

            If Not isCounterConfigured(1004, cntrName) Then
                ExecuteScripts(PrdName, True)
                Dim configScreen As New TerminalConfig()
                configScreen.ShowDialog()
                configScreen.Dispose()
            End If
            If Res.ToLower().Contains("failed") Then
                Return Res
            End If

        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "finjaIntegrationClass", "", False)
        End Try
        Return Res
    End Function
    Public Function ConfigureDevice(RequestPhrase As String) As String
        ConfigureDevice = Nothing
    End Function
    ''' <summary>
    ''' Seeds six settings for vendor 1004, with counter_name and mac_id filled and the rest blank.
    ''' MacId is set only by InitPayConnect on this instance. An exception stops the remaining
    ''' inserts and is only logged.
    ''' </summary>
    Private Sub ExecuteScripts(ByVal DbName As String, ByVal isTableCreated As Boolean)
        Try
            insertConfigValue(1004, cntrName, "counter_name", cntrName)
            insertConfigValue(1004, cntrName, "merchant_id", "")
            insertConfigValue(1004, cntrName, "till_id", "")
            insertConfigValue(1004, cntrName, "mac_id", MacId)
            insertConfigValue(1004, cntrName, "auth_token", "")
            insertConfigValue(1004, cntrName, "customer_id", "")
        Catch ex As Exception
            WriteErrorLog(ex.Message, False, "finjaIntegrationClass", "", False)
        End Try
    End Sub

End Class
