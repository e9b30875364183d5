' Lists pending digital transactions from the transaction history table and lets the operator pick
' one to refund. On load, it queries rows for vendor code 1001 with POS status 'P', response id 1
' and a usable reference number, then binds them to the grid. The search box and the picture box
' both move to the row whose reference number equals the typed text. Double-clicking a row copies
' that row's reference number and amount into a new refundFrm. It then checks the row is not
' marked as refunded, asks for confirmation, sets commonFn.IsRefundWoi and shows the form modally.
Imports System.Data
Imports JioMoneyWinSDK.JioMoneySdk
Imports Newtonsoft.Json
Public Class refundWoItem

    Private Sub refundWoItem_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Dim conn As classConnection
    Dim rsPending As DataTable = New DataTable()
    ''' <summary>
    ''' Index of the row matched by the latest successful search, set together with found; both are
    ''' public and change only when a match is found.
    ''' </summary>
    Public rowindex As Integer
    Public found As Boolean

    Private Sub refundWoItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBoxExtensions.SetWaterMark(searchBox, "Enter Reference No")
        modApplicationPropertyInit_dotNet.InitApplicationPrep(PrdName)
        initializeConnectionObject(PrdName)
        conn = New classConnection(PrdName)

        ' Grid columns follow the SELECT order, so column 3 holds the reference number and column
        ' 4 the amount, as the search and double-click handlers expect.
        rsPending = conn.GetDataTable("select MDTH_TRAN_DATETIME,MDTH_CTR_CODE,MDTH_TXNID,MDTH_REF_NO,MDTH_TRAN_AMOUNT from MED_DIGITAL_TRAN_HISTORY where MDTH_VENDOR_CODE = 1001 AND MDTH_POS_TRAN_STATUS = 'P' AND MDTH_RESPONSE_ID = 1 and isnull(MDTH_REF_NO,'') <> '' and MDTH_REF_NO <> 'null' order by MDTH_TRAN_DATETIME", Nothing)
        dgvPendingList.DataSource = rsPending

        ' The grid is read-only, so it has no new-row placeholder: an empty list has no first row.
        If dgvPendingList.Rows.Count > 0 Then
            Dim firstRow As DataGridViewRow = dgvPendingList.Rows(0)
            ' Selection starts on the reference number of the oldest pending transaction, because
            ' rows are ordered by transaction time.
            dgvPendingList.CurrentCell = firstRow.Cells(3)
        End If
        dgvPendingList.AllowUserToAddRows = False
    End Sub

    Private Sub searchBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles searchBox.KeyDown
        ' Only non-empty numeric input is searched; the first row whose reference number equals
        ' the text exactly becomes current, and a miss leaves the selection unchanged.
        If e.KeyCode = Keys.Enter And searchBox.Text <> "" And IsNumeric(searchBox.Text) Then
            With dgvPendingList
                For Each row As DataGridViewRow In dgvPendingList.Rows
                    If row.Cells(3).Value <> "" AndAlso row.Cells(3).Value = searchBox.Text Then
                        'point to the actual row which matches the criteria
                        rowindex = row.Index
                        found = True
                        dgvPendingList.CurrentCell = row.Cells(3)
                        Exit For
                    End If
                Next
            End With
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Runs the same search as pressing Enter in the search box.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If searchBox.Text <> "" And IsNumeric(searchBox.Text) Then
            With dgvPendingList
                For Each row As DataGridViewRow In dgvPendingList.Rows
                    If row.Cells(3).Value <> "" AndAlso row.Cells(3).Value = searchBox.Text Then
                        'point to the actual row which matches the criteria
                        rowindex = row.Index
                        found = True
                        dgvPendingList.CurrentCell = row.Cells(3)
                        Exit For
                    End If
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Percent signs and single quotes are dropped by replacing the typed character with a null
    ''' character.
    ''' </summary>
    Private Sub searchBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles searchBox.KeyPress
        If e.KeyChar = "%"c Or e.KeyChar = "'"c Then
            e.KeyChar = vbNullChar
        End If
    End Sub

    ''' <summary>
    ''' Leaving the search box clears it, so each search starts from an empty entry.
    ''' </summary>
    Private Sub searchBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles searchBox.LostFocus
        searchBox.Text = ""
    End Sub

    Private Sub dgvPendingList_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPendingList.CellDoubleClick
        ' Header cells report index -1, so clicks on them are ignored.
        If e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
            selectedRow = dgvPendingList.Rows(e.RowIndex)

            Dim refundFrm As refundFrm = New refundFrm()

            Dim amount As String = commonFn.selectedRow.Cells(4).Value.ToString
            Dim rrnVal As String = commonFn.selectedRow.Cells(3).Value
            refundFrm.rrnText.Text = rrnVal
            refundFrm.refundText.Text = amount

            ' A green back color on the first cell marks a transaction as already refunded; any
            ' other color allows a refund.
            Dim styleOpted As Color = commonFn.selectedRow.Cells(0).Style.BackColor
            If Not (styleOpted = System.Drawing.Color.Green) Then
                Dim result As String = MsgBox("Do you want to refund this transaction?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Refund")
                If result = vbYes Then
                    ' A blank amount or reference number stops the refund before the dialog opens.
                    If commonFn.selectedRow.Cells(4).Value.ToString = "" Or commonFn.selectedRow.Cells(3).Value.ToString = "" Then
                        MsgBox("Operation not allowed!", MsgBoxStyle.OkOnly, "JM-Wallet/CC/DC Refund")
                        Exit Sub
                    End If

                    ' The shared flag is set before the modal dialog opens. The form is disposed
                    ' explicitly afterwards, because closing a form shown with ShowDialog does not
                    ' dispose it.
                    commonFn.IsRefundWoi = True
                    refundFrm.ShowDialog()
                    refundFrm.Dispose()
                End If
            Else
                MsgBox("This transaction is already refunded!", MsgBoxStyle.OkOnly, "JM-Wallet/CC/DC Refund")
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clears the shared Res value so closing through this button leaves no result behind.
        Res = ""
        Me.Close()
    End Sub

    Private Sub dgvPendingList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvPendingList.KeyDown
        ' Escape closes the form from the grid as well, the same as from the form and the search
        ' box.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

End Class
