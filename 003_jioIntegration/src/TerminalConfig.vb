' A Windows Forms dialog that shows and records the merchant and terminal settings for the current
' counter in the JIO_INTG_DTL table. On load it reads the counter's row and either fills the
' labels or hides them and shows the noConfig notice. Saving, cancelling and the infoOk button
' each set the shared Res string to a JSON status and close the form. Each database handler
' re-runs InitApplicationPrep and initializeConnectionObject before creating a connection. F6 and
' F7 map to save and cancel in the form's KeyDown handler and in each text box's KeyDown handler.
Imports System.Data.SqlClient
Public Class TerminalConfig
    Private Sub TerminalConfig_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If (e.KeyCode = Keys.F6) Then
            config_Click(Nothing, Nothing)
        End If
        If (e.KeyCode = Keys.F7) Then
            cancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub oneTimeConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Gives the MID box focus first; Enter then moves through the fields in the order midText,
        ' terText, actText.
        midText.Select()
        Try
            modApplicationPropertyInit_dotNet.InitApplicationPrep(PrdName)
            initializeConnectionObject(PrdName)
            Dim selectedTab As Integer
            selectedTab = TabControl1.SelectedIndex
            Dim objCon As classConnection
            Dim dt As DataTable
            ' The flags are compared as the strings "true" and "false"; only the offline-client
            ' combination opens the connection with the extra True argument, and every other
            ' combination uses the one-argument constructor.
            If IsOffline = "true" And IsServer = "false" Then
                objCon = New classConnection(PrdName, True)
            Else
                objCon = New classConnection(PrdName)
            End If

            ' Single quotes in cntrName are doubled so the name stays one SQL literal. Rows
            ' missing mid or merchant_name are filtered out, which is the opposite of
            ' cancel_Click's delete condition. If several rows match, only the first is shown.
            dt = objCon.GetDataTable("select mid,tid,merchant_name,business_name,notification_number from jio_intg_dtl where counter_name = '" & Replace(cntrName, "'", "''") & "' and mid is not NULL and merchant_name is not NULL", Nothing)
            If dt.Rows.Count <> 0 Then


                noConfig.Visible = False
                ' Item indexes follow the select list: 0 mid, 1 tid, 2 merchant_name, 3
                ' business_name, 4 notification_number.
                lblMID.Text = dt.Rows(0).Item(0).ToString
                lblTID.Text = dt.Rows(0).Item(1).ToString
                lblMName.Text = dt.Rows(0).Item(2).ToString
                lblBName.Text = dt.Rows(0).Item(3).ToString
                lblPhno.Text = dt.Rows(0).Item(4).ToString
            Else
                ' With no configured row, the value labels and their captions are hidden so only
                ' the noConfig notice shows.
                noConfig.Visible = True
                lblBName.Visible = False
                lblMID.Visible = False
                lblMName.Visible = False
                lblPhno.Visible = False
                lblTID.Visible = False
                Label5.Visible = False
                Label6.Visible = False
                Label7.Visible = False
                Label8.Visible = False
                Label9.Visible = False

            End If


        Catch ex As Exception
            ' Failures are only logged, so the labels keep whatever state they were in when the
            ' exception was thrown.
            Call WriteErrorLog(ex.Message, False, "TerminalConfig", "", True)
        End Try
        Return
    End Sub

    Private Sub config_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles config.Click
        If IsInternetOn() Then
            ' Text is not trimmed, so a field holding only spaces passes this check.
            If midText.Text = "" Or terText.Text = "" Or actText.Text = "" Then
                MsgBox("All fields are Mandatory!")
            ElseIf actText.Text.Length <> 16 Then
                MsgBox("Activation Key length should be 16!")
            Else
                Dim objCon As classConnection
                Dim objCon1 As classConnection

                modApplicationPropertyInit_dotNet.InitApplicationPrep(PrdName)
                initializeConnectionObject(PrdName)
                If IsOffline = "true" And IsServer = "false" Then
                    objCon = New classConnection(PrdName, True)
                    objCon1 = New classConnection(PrdName, True)

                Else
                    objCon = New classConnection(PrdName)
                    objCon1 = New classConnection(PrdName)

                End If

                Dim MID, TID As String
                Dim aCode As String
                Try


                    MID = midText.Text
                    TID = terText.Text
                    aCode = actText.Text
                    ' Updates the counter's row, and inserts it where there is none.
                    objCon1.ExecuteQryUHE("update JIO_INTG_DTL set mid = '" & Replace(MID, "'", "''") & "',tid = '" & Replace(TID, "'", "''") & "', token = '" & Replace(aCode, "'", "''") & "' where counter_name = '" & Replace(cntrName, "'", "''") & "' ", True)
                    ' The insert does not write merchant_name, so a row created here still fails
                    ' the load filter and still matches cancel's delete condition.
                    objCon.ExecuteParamQry("insert into JIO_INTG_DTL(counter_name,mac_id,mid,tid,token) select @p0,@p1,@p2,@p3,@p4 where not exists (select 1 from JIO_INTG_DTL where counter_name = @p0)", cntrName, mac, MID, TID, aCode)
                    ' Success is recorded only after both statements return. If either throws, the
                    ' error is logged, the form stays open and Res is left unchanged.
                    Res = "{""status"":""success"",""message"":""configured successfully""}"
                    Me.Close()
                Catch ex As Exception

                    WriteErrorLog(ex.Message, False, "TerminalConfig", "", True)
                End Try
            End If
        Else
            ' Without a connection nothing is validated or saved, and the form stays open.
            MsgBox("Internet is mandatory.Please check if you are connected to the internet!")


        End If

    End Sub


    Private Sub cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancel.Click
        Dim objCon As classConnection
        Dim dt As DataTable = New DataTable
        ' Res is set before any database work, so the cancelled status is recorded even if
        ' initialisation or the delete fails.
        Res = "{""status"":""failed"",""message"":""action cancelled by user""}"
        modApplicationPropertyInit_dotNet.InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)
        If IsOffline = "true" And IsServer = "false" Then
            objCon = New classConnection(PrdName, True)

        Else
            objCon = New classConnection(PrdName)

        End If

        ' Removes the counter's row only while it is not configured (as at load: mid or merchant_name
        ' missing), so cancelling an edit keeps the stored configuration.
        objCon.ExecuteQryUHE("delete from JIO_INTG_DTL where counter_name = '" & Replace(cntrName, "'", "''") & "' and (mid is NULL or merchant_name is NULL)", True)
        Me.Close()
    End Sub

    Private Sub actText_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles actText.KeyDown
        ' Enter on the last field submits, while Enter on the earlier fields only moves focus
        ' forward.
        If e.KeyCode = Keys.Enter Then
            config_Click(Nothing, Nothing)
        End If

        If (e.KeyCode = Keys.F6) Then
            config_Click(Nothing, Nothing)
        End If
        If (e.KeyCode = Keys.F7) Then
            cancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub terText_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles terText.KeyDown
        If e.KeyCode = Keys.Enter Then
            actText.Select()
        End If
        If (e.KeyCode = Keys.F6) Then
            config_Click(Nothing, Nothing)
        End If
        If (e.KeyCode = Keys.F7) Then
            cancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub midText_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles midText.KeyDown
        If e.KeyCode = Keys.Enter Then
            terText.Select()
        End If
        If (e.KeyCode = Keys.F6) Then
            config_Click(Nothing, Nothing)
        End If
        If (e.KeyCode = Keys.F7) Then
            cancel_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
    End Sub

    Private Sub infoOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles infoOk.Click
        ' Closes the about screen with its own success message rather than the configuration
        ' result.
        Res = "{""status"":""success"",""message"":""100 : exit about screen""}"
        Me.Close()
    End Sub
End Class
