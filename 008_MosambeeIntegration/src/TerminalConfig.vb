' Collects four settings for counter 1003 under section SERVE and stores them through commonFn. On
' load the fields are prefilled when the counter is already configured. Enter moves focus from
' partner_id to pay_pro_mid, api_password and secretkey in turn, while F6 saves and F7 cancels.
' Saving and cancelling each leave a JSON status and message string in commonFn.Res through the
' shared resp_json object. Option Compare Text makes every string comparison here
' case-insensitive, so an IsServer value of "FALSE" still matches "false".
Option Compare Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Public Class TerminalConfig
    ''' <summary>
    ''' Created only on a successful save, with the constructor chosen by the server and offline
    ''' flags.
    ''' </summary>
    Dim conn As classConnection
    ''' <summary>
    ''' Shared by save and cancel; each path overwrites the same two keys before serialising into
    ''' commonFn.Res.
    ''' </summary>
    Dim resp_json As New JObject


    Private Sub TERMINALConfig_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        partner_id.Select()

        ' Without an existing configuration the fields stay blank.
        If (commonFn.isCounterConfigured(1003)) Then
            partner_id.Text = commonFn.getConfigValue(1003, "SERVE", "PartnerId")
            pay_pro_mid.Text = commonFn.getConfigValue(1003, "SERVE", "PayProMid")
            api_password.Text = commonFn.getConfigValue(1003, "SERVE", "ApiPassword")
            secretkey.Text = commonFn.getConfigValue(1003, "SERVE", "SecretKey")
        End If

    End Sub

    ''' <summary>
    ''' Form-level shortcuts; each field's handler below repeats the F6 and F7 checks.
    ''' </summary>
    Private Sub TerminalConfig_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F6 Then
            config_Click(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.F7 Then
            cancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub partner_id_KeyDown(sender As Object, e As KeyEventArgs) Handles partner_id.KeyDown
        If e.KeyCode = Keys.Enter Then
            pay_pro_mid.Select()
        End If

        If e.KeyCode = Keys.F6 Then
            config_Click(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.F7 Then
            cancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub pay_pro_mid_KeyDown(sender As Object, e As KeyEventArgs) Handles pay_pro_mid.KeyDown
        If e.KeyCode = Keys.Enter Then
            api_password.Select()
        End If

        If e.KeyCode = Keys.F6 Then
            config_Click(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.F7 Then
            cancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub api_password_KeyDown(sender As Object, e As KeyEventArgs) Handles api_password.KeyDown
        If e.KeyCode = Keys.Enter Then
            secretkey.Select()
        End If

        If e.KeyCode = Keys.F6 Then
            config_Click(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.F7 Then
            cancel_Click(Nothing, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Last field: Enter does nothing here, so saving needs F6 or the config button.
    ''' </summary>
    Private Sub secretkey_KeyDown(sender As Object, e As KeyEventArgs) Handles secretkey.KeyDown

        If e.KeyCode = Keys.F6 Then
            config_Click(Nothing, Nothing)
        End If

        If e.KeyCode = Keys.F7 Then
            cancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub config_Click(sender As Object, e As EventArgs) Handles config.Click
        Try

            Dim successmsg As String
            ' Counts filled fields, while msg collects the names of the empty ones.
            Dim i As Int16 = 0
            Dim msg As String

            msg = "Please fill the following" + vbCrLf

            If (Not partner_id.Text = "") Then
                i = i + 1
            Else
                msg = msg + "Partner id" + vbCrLf
            End If


            If (Not pay_pro_mid.Text = "") Then
                i = i + 1
            Else
                msg = msg + "PayPro id" + vbCrLf
            End If

            If (Not api_password.Text = "") Then
                i = i + 1
            Else
                msg = msg + "Api password" + vbCrLf
            End If

            If (Not secretkey.Text = "") Then
                i = i + 1
            Else
                msg = msg + "Secret Key" + vbCrLf
            End If

            ' Saves only when all four fields are filled. Example: with pay_pro_mid blank, i ends
            ' at 3, the box lists "PayPro id" under the header, and focus returns to partner_id.
            If (i = 4) Then

                commonFn.updateConfigValue(1003, "SERVE", "partnerid", partner_id.Text)
                commonFn.updateConfigValue(1003, "SERVE", "paypromid", pay_pro_mid.Text)
                commonFn.updateConfigValue(1003, "SERVE", "apipassword", api_password.Text)
                commonFn.updateConfigValue(1003, "SERVE", "secretkey", secretkey.Text)

                ' VB's And evaluates both sides; the extra True argument is passed only for a
                ' non-server counter that is offline.
                If (commonFn.IsServer = "false" And commonFn.IsOffline = "true") Then
                    conn = New classConnection(commonFn.mainDBname, True)
                Else
                    conn = New classConnection(commonFn.mainDBname)
                End If

                conn.ExecuteQry(successmsg, True, Nothing, 30)

                ' Close does not end the method, so the success status below is still written.
                Close()

                resp_json.Item("status") = "Success"
                resp_json.Item("message") = "Configured Successfully"
                commonFn.Res = resp_json.ToString.Trim

            Else
                MessageBox.Show(msg)
                partner_id.Select()
            End If
        Catch ex As Exception
            ' Any exception from saving, connecting or the query lands here; Res reports failure
            ' and the message is logged under TerminalConfig.
            resp_json.Item("status") = "failed"
            resp_json.Item("message") = "configure Failed"
            commonFn.Res = resp_json.ToString.Trim
            ErrorHandler.WriteErrorLog(ex.Message, False, "TerminalConfig", "", False)
        End Try
    End Sub

    Private Sub cancel_Click(sender As Object, e As EventArgs) Handles cancel.Click
        Dim msgdialog As MsgBoxResult
        msgdialog = MsgBox("Are you sure you want to cancel?", MsgBoxStyle.YesNo, "Message")

        If msgdialog = MsgBoxResult.Yes Then
            ' Close returns normally, so the cleanup and failure status below still run after a
            ' Yes.
            Close()
        Else
            Return ' the cashier stays on the form: nothing is removed or answered
        End If

        ' Removes the SERVE section only outside edit mode (IsConfigEdit "0") and only when a
        ' configuration exists; And does not short-circuit, so both checks always run.
        If commonFn.IsConfigEdit = "0" And commonFn.isCounterConfigured(1003) Then
            commonFn.deleteConfigValue(1003, "SERVE")
        End If
        ' Every confirmed cancel reports failure, even when the stored settings are kept.
        resp_json.Item("status") = "failed"
        resp_json.Item("message") = "configure failed"
        commonFn.Res = resp_json.ToString.Trim
    End Sub

End Class
