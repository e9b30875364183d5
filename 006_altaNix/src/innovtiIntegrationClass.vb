Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class innovtiIntegrationClass


    ''' <summary>
    ''' Connection with API for integration.
    ''' </summary>
    ''' <param name="jsonIp">contains all input parameters in key value format in json.</param>
    ''' <returns>string in json with values initialised.</returns>
    Public Function InitPayConnect(ByVal jsonIp As String) As String
        ' jsonIp is not read; this always reports success.
        Return "{""status"":""success""}"

    End Function


    ''' <summary>
    '''  For payment transaction.
    ''' </summary>
    ''' <param name="jsonIp">contains all input parameters for transaction in key value format in json.</param>
    ''' <returns>return string in json with transaction op.</returns>
    Public Function PerformTransaction(ByVal jsonIp As String) As String
        Try

            'Get values to be sent from jsonIp
            Dim request As Newtonsoft.Json.Linq.JObject = JObject.Parse(jsonIp)

            Dim TxnId As String = request.SelectToken("TxnId")
            Dim TxnMode As String = request.SelectToken("TxnMode") 'TxnMode = 0 = Test Mode. TxnMode = 1 = Live Mode
            Dim TxnTypeNo As String = request.SelectToken("TxnTypeNo") ' 1 = PayWithCard - SALE, 7 = PayWithCard Void (Cancel), 8 = PayWithCard With CashBack, 9 = PayWithCard Refund, 12 = PayWithCard Pre-Auth, 13 = PayWithCard Pre-Auth Complete
            Dim Amount As String = request.SelectToken("Amount")
            Dim Pos_ref_no As String = request.SelectToken("Pos_ref_no") 'Reference - Invoice Number, Bill Number, Order ID, etc.... // NOT MANDATORY
            Dim Trans_time As DateTime = request.SelectToken("Trans_time") 'Transaction Date Time in UTC
            ' Quoted literal separators keep this format independent of the current culture's date
            ' and time separators.
            Dim StrTransDateTime As String = Trans_time.ToUniversalTime.ToString("yyyy'-'MM'-'dd'T'HH':'mm':'ss'.'fff'Z'")


            Dim productName As String = request.SelectToken("ProductName") 'Concatenated if more than 1 Item otherwise single Item.

            'Open Response Form
            Return Respond(New PaymentForm(TxnMode, TxnTypeNo, Amount, TxnId, Pos_ref_no, StrTransDateTime, productName)) 'Creates a new Payment Form Object for the Payment Processing Form

        Catch ex As Exception
            ' Any exception, including unparsable jsonIp, is logged here and answered as a failure.
            PaymentForm.WriteSetupLog("I", "Error " & ex.Message, "PerformTransaction", "")
            Return "{""status"":""Failure"", ""message"": " & Newtonsoft.Json.JsonConvert.ToString("Error " & ex.Message) & "}"
        End Try

    End Function

    ''' <summary>
    ''' Shows the payment form and answers its outcome as {"status","message"}.
    ''' </summary>
    Private Function Respond(ByVal objPayForm As PaymentForm) As String
        Dim formResultMessage As String = ""
        Dim formResultMessage2 As String = ""
        objPayForm.ShowDialog()

        ' The status sent back comes from objPayForm.Status, not from the dialog result.
        Dim formResult As String = objPayForm.Status
        formResultMessage = objPayForm.Response
        ' A response code is put before the message, e.g. code "05" with message "Declined"
        ' gives "[05]. Declined".
        If objPayForm.ResponseCodeSyrira = "" Or objPayForm.ResponseCodeSyrira = Nothing Then
            objPayForm.ResponseCodeSyrira = ""
            formResultMessage2 = formResultMessage
        Else
            formResultMessage2 = "[" & objPayForm.ResponseCodeSyrira & "]. " & formResultMessage
        End If

        ' An empty response always reports "Failure"; with code "05" the message becomes
        ' "[05]. Configuration Failure.", otherwise "Configuration Failure.".
        If formResultMessage = "" Then
            formResult = "Failure"
            formResultMessage = "Configuration Failure."
            formResultMessage2 = formResultMessage2 & formResultMessage
        End If

        objPayForm.Dispose()
        ' Status and message are written as JSON strings, escaped.
        Return "{" & Chr(34) & "status" & Chr(34) & ":" & Newtonsoft.Json.JsonConvert.ToString(formResult) & ", " & Chr(34) & "message" & Chr(34) & ": " & Newtonsoft.Json.JsonConvert.ToString(formResultMessage2) & "}"

    End Function

    ''' <summary>
    ''' Payment by the request XML the host gives (payConnect's "syrira" route), on the same form.
    ''' </summary>
    Public Function PerformSale(ByVal TxnMode As Integer, ByVal TxnTypeNo As Integer, ByVal xml As String) As String
        Return Respond(New PaymentForm(TxnMode, TxnTypeNo, xml))
    End Function
End Class
