' Sends a payment receipt to a phone number, an email address or both through the JioMoney SDK.
' The send handler checks connectivity, opens connections and reads the merchant and terminal ids
' for the current counter. It then encrypts a request string with the first 16 characters of a
' token and passes it to PlugNPlay.doTransaction as request type 1007. The responseCode of the
' first entry in the JSON reply decides whether commonFn.Res is rewritten and whether the reply is
' handed to SetNewToken. Key handlers map Enter, F6 and F7 to moving between fields, sending and
' cancelling.
Imports jioIntegration.common_connection
Imports System.Net.Configuration
Imports JioMoneyWinSDK
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.JsonConvert
Imports jioIntegration.DBConnect

Public Class sendReceiptFrm
    ''' <summary>
    ''' Raw JSON reply from the last doTransaction call, parsed right after the call and later
    ''' passed whole to SetNewToken.
    ''' </summary>
    Dim resText As String

    Private Sub sendRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sendRec.Click
        If commonFn.IsInternetOn() Then
            Try
                Dim phno As String = Me.phnoText.Text
                Dim mail As String = Me.mailText.Text
                Dim conStr, conStr1, conStr2 As classConnection

                Dim tmpStr As String
                Dim encMsg, jsonString, token, emiToken, mMID, mTID, desti As String
                Dim JIO As jioIntegrationClass
                Dim obj As JObject
                Dim jsonArray As JArray
                Dim firstResult As JToken
                Dim result_code As String
                Dim dt As DataTable
                Dim dtbal As DataTable
                Dim PNP As PlugNPlay

                ' One filled field is enough. If both are empty, a prompt is shown and the form
                ' stays open.
                If phno <> "" Or mail <> "" Then
                    modApplicationPropertyInit_dotNet.InitApplicationPrep(commonFn.PrdName)
                    common_connection.initializeConnectionObject(commonFn.PrdName)

                    ' Offline mode on a non-server machine passes True to every classConnection
                    ' constructor. Every other combination uses the one-argument constructor.
                    If commonFn.IsOffline = "true" And commonFn.IsServer = "false" Then
                        conStr = New classConnection(commonFn.PrdName, True)
                        conStr2 = New classConnection(commonFn.PrdName, True)
                        conStr1 = New classConnection(commonFn.PrdName, True)
                    Else
                        conStr = New classConnection(commonFn.PrdName)
                        conStr2 = New classConnection(commonFn.PrdName)
                        conStr1 = New classConnection(commonFn.PrdName)
                    End If

                    dtbal = New DataTable
                    dt = New DataTable

                    ' Chooses the destination. For example, phone "123" with an empty mail field
                    ' gives "123", and phone "123" with mail "x@y" gives "123;x@y".
                    If phno = "" And Not mail = "" Then
                        desti = mail
                    ElseIf Not phno = "" And mail = "" Then
                        desti = phno
                    Else
                        desti = phno + ";" + mail
                    End If

                    ' Quotes in the counter name are doubled so the name stays inside the SQL
                    ' literal. Column 0 of the first row becomes the MID and column 1 the TID. If
                    ' no row matches, an exception is thrown and the Catch below logs it.
                    dt = conStr.GetDataTable("select * from JIO_INTG_DTL where counter_name = '" & Replace(commonFn.cntrName, "'", "''") & "'", Nothing)
                    mMID = dt.Rows(0).Item(0)
                    mTID = dt.Rows(0).Item(1)

                    JIO = New jioIntegrationClass
                    token = JIO.GetToken


                    emiToken = "requestType=1007" & "&destination=" & desti & "&imei=111111111111111" & "&rrn=" & CStr(commonFn.sendNotf) & "&mid=" + mMID + "&tid=" + mTID + ""

                    ' The key is the token's first 16 characters, so a token shorter than that
                    ' throws and the Catch logs it.
                    encMsg = commonFn.EnCrypt(Trim(emiToken), token.Substring(0, 16))
                    PNP = New PlugNPlay

                    ' Sends the encrypted request with the same MID and TID cells, the stored
                    ' payment amount, request type 1007 and the "PROD" environment.
                    Me.resText = PNP.doTransaction(Trim(encMsg), dt.Rows(0).Item(0), dt.Rows(0).Item(1), commonFn.paymentAmount, 1007, "PROD", Nothing)

                    ' Expects an object whose "result" property is a JSON array. Only the first
                    ' element's responseCode is read.
                    obj = Newtonsoft.Json.Linq.JObject.Parse(Me.resText)
                    tmpStr = obj.SelectToken("result").ToString()
                    jsonArray = JArray.Parse(tmpStr)

                    firstResult = jsonArray.First
                    result_code = firstResult.Item("responseCode").ToString

                    ' Any code other than "0000" changes every "100" in commonFn.Res to "102".
                    If result_code = "0000" Then
                    Else
                        tmpStr = commonFn.Res
                        tmpStr = tmpStr.Replace("100", "102")
                        commonFn.Res = tmpStr
                    End If

                    ' Skipped for codes "0200" and "9999". Every other code, "0000" included,
                    ' stores the reply through SetNewToken.
                    If String.Compare(result_code, "0200") <> 0 And String.Compare(result_code, "9999") <> 0 Then
                        jsonString = commonFn.Decrypt(obj.SelectToken("newToken"), token.Substring(0, 16))
                        mMID = dt.Rows(0).Item(0)
                        JIO = New jioIntegrationClass
                        JIO.SetNewToken(Me.resText)
                    End If

                    ' Closes whenever the reply parses, whatever the code. When an exception is
                    ' thrown, it is logged and the form stays open.
                    Me.Close()

                Else
                    MsgBox("Please enter a contact to which the receipt can be sent")
                End If

            Catch ex As Exception
                ErrorHandler.WriteErrorLog(ex.Message, False, "sendReceiptFrm", "", True)
            End Try
        Else
            MsgBox("Internet is mandatory.Please check if you are connected to the internet!")
        End If
    End Sub

    ''' <summary>
    ''' Closes the form without sending anything.
    ''' </summary>
    Private Sub recCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles recCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Enter in the phone field moves focus to the mail field, while Enter in the mail field sends.
    ''' Handlers pass Nothing for sender and e, which sendRec_Click never reads.
    ''' </summary>
    Private Sub phnoText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles phnoText.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            Me.mailText.Select()
        End If

        If (e.KeyCode = Keys.F6) Then
            sendRec_Click(Nothing, Nothing)
        End If

        If (e.KeyCode = Keys.F7) Then
            recCancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub mailText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mailText.KeyDown
        If (e.KeyCode = Keys.Enter) Then
            sendRec_Click(Nothing, Nothing)
        End If

        If (e.KeyCode = Keys.F6) Then
            sendRec_Click(Nothing, Nothing)
        End If

        If (e.KeyCode = Keys.F7) Then
            recCancel_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Form-level F6 and F7 give the same send and cancel shortcuts as the two text fields.
    ''' </summary>
    Private Sub sendReceiptFrm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.KeyCode = Keys.F6) Then
            sendRec_Click(Nothing, Nothing)
        End If

        If (e.KeyCode = Keys.F7) Then
            recCancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub sendReceiptFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class
