' A Windows Forms dialog that sends one card-payment request through the native innovEFT function
' and reports the outcome through the Status, Response and ResponseCodeSyrira properties. The
' constructors store the transaction details or a ready request XML. F6, Enter or the submit
' button run DoProcess, which builds the request if none was given, calls the library, parses the
' HostResponse reply, sets the properties and closes the form. F7 or the cancel button set a
' cancelled failure and close. The caller reads the properties after the form closes, and each
' step is appended to a log file.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Xml
Public Class PaymentForm
    ''' <summary>
    ''' Built once from the working directory when the class is first used. File.AppendAllText does
    ''' not create missing folders, so if Binn\logs is absent every write throws and WriteSetupLog
    ''' discards it.
    ''' </summary>
    Private Shared filename As String = System.Environment.CurrentDirectory & "\Binn\logs\syrira_log.log"
    ''' <summary>
    ''' txnMode and txnType are passed unchanged as the first two arguments to innovEFT.
    ''' </summary>
    Private txnMode As Integer
    Private txnType As Integer
    Dim req As String
    Dim res As String = ""
    Dim txnId As String
    Dim pos_ref_no As String
    Dim trans_time As String
    Dim amount As String
    Dim product_name As String
    Private statusmsg As String
    Private responsemsg As String
    Private response_code As String
    Private processing As Boolean ' DoProcess has begun: a key or click queued meanwhile sends no second request

    ''' <summary>
    ''' Both Declare forms bind the same entry point; VB overload resolution picks this one for
    ''' DoProcess's three-argument call.
    ''' </summary>
    Private Declare Function innovEFT Lib "innovEFT.dll" (ByVal TRANSACTION_MODE As Integer, ByVal TRANSACTION_TYPE As Integer, ByVal REQUEST_PARAMETERS As String) As String

    Private Declare Function innovEFT Lib "innovEFT.dll" (ByVal TRANSACTION_MODE As Integer, ByVal TRANSACTION_TYPE As Integer, ByVal amount As String, ByVal InvoiceNo As String, ByVal Datetime As String, ByVal BankInvoiceNo As String) As String

    ''' <summary>
    ''' Holds "Success" or "Failure" once DoProcess, cancel or F7 has run. It stays Nothing if the
    ''' form closes any other way.
    ''' </summary>
    Public Property Status As String
        Get
            Return statusmsg
        End Get
        Set(ByVal value As String)
            statusmsg = value
        End Set
    End Property

    ''' <summary>
    ''' Set to "Syrira Code - " plus the code read from the reply, or to "Error Code - 0001" when
    ''' DoProcess fails before any code was read.
    ''' </summary>
    Public Property ResponseCodeSyrira As String
        Get
            Return response_code
        End Get
        Set(ByVal value As String)
            response_code = value
        End Set
    End Property


    Public Property Response As String
        Get
            Return responsemsg
        End Get
        Set(ByVal value As String)
            responsemsg = value
        End Set
    End Property

    Private Sub cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cancel.Click
        WriteSetupLog("I", "Cancelling transaction", "cancel_Click")
        Status = "Failure"
        Response = "Cancelled"
        Me.Close()
    End Sub

    ''' <summary>
    ''' KeyPreview lets the form see keys before child controls. With the XML constructor, amount is
    ''' "", so the amount box is blank.
    ''' </summary>
    Private Sub PaymentForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        imgProgress.Visible = True
        imgSuccess.Visible = False
        lblprogress.Visible = True
        lblComplete.Visible = False
        PnlAmount.Visible = True
        amountText.Text = amount
        MyBase.KeyPreview = True
        Application.DoEvents()
        WriteSetupLog("I", "Form Loaded.", "PaymentForm_Load")
    End Sub

    ''' <summary>
    ''' Returning True marks F6, Enter and F7 as handled, so Enter never also reaches the focused
    ''' control. Other keys go to the base handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If keyData = Keys.F7 Then
            Status = "Failure"
            Response = "Cancelled"
            WriteSetupLog("I", "Cancelling transaction", "ProcessCmdKey")
            Me.Close()
        ElseIf keyData = Keys.F6 Then
            WriteSetupLog("I", "Processing transaction", "ProcessCmdKey")
            DoProcess()
        ElseIf keyData = Keys.Enter Then
            WriteSetupLog("I", "Processing transaction", "ProcessCmdKey")
            DoProcess()
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
        Return True
    End Function

    Private Sub PaymentForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
    End Sub
    Public Sub New(ByVal txnMode As Integer, ByVal txnType As Integer, ByVal amount As String, ByVal txnId As String, ByVal pos_ref_no As String, ByVal trans_time As String, ByVal product_name As String)
        MyBase.New()
        ' InitializeComponent runs before the fields are set, so the controls exist by the time
        ' Load reads amount.
        Me.InitializeComponent()
        Me.txnMode = txnMode
        Me.txnType = txnType
        Me.amount = amount
        Me.txnId = txnId
        Me.pos_ref_no = pos_ref_no
        Me.trans_time = trans_time
        Me.product_name = product_name
        WriteSetupLog("I", "Initializing PaymentForm...", "Initializer")
        WriteSetupLog("I", "Transaction Mode: " & txnMode, "Initializer")
        WriteSetupLog("I", "Transaction Type: " & txnType, "Initializer")
        WriteSetupLog("I", "Transaction Amount: " & amount, "Initializer")
        WriteSetupLog("I", "Transaction Pos_ref_no: " & pos_ref_no, "Initializer")
        WriteSetupLog("I", "Transaction Time: " & trans_time, "Initializer")
        WriteSetupLog("I", "Product Name: " & product_name, "Initializer")
    End Sub


    ''' <summary>A payment whose request XML the host gives (payConnect's "syrira" route).</summary>
    Public Sub New(ByVal txnMode As Integer, ByVal txnType As Integer, ByVal requestXml As String)
        ' Chains with empty strings, so product_name is "" and selects the final Else branch in
        ' DoProcess. Setting req afterwards makes DoProcess skip building the request.
        Me.New(txnMode, txnType, "", "", "", "", "")
        req = requestXml
    End Sub

    ''' <summary>
    ''' DoProcess catches its own errors, so this handler only guards against throws outside its Try
    ''' block.
    ''' </summary>
    Private Sub submit_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles submit.Click
        Try
            WriteSetupLog("I", "Processing transaction", "submit_Click_1")
            DoProcess()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub DoProcess()
        Dim connStr As String
        ' processing is never reset, so each form instance sends at most one request and closes
        ' afterwards.
        If processing Then Exit Sub
        processing = True
        Try
            Dim responseCode As String = ""
            PnlAmount.Visible = False
            ' The comparison ignores case, so "rpos6" picks "medishopdb". A Nothing product_name
            ' throws here and ends in the Catch block.
            If product_name.ToUpper = "RPOS7" Then
                connStr = "RPOS7"
            ElseIf product_name.ToUpper = "RPOS6" Then
                connStr = "medishopdb"
            Else
                connStr = "Alrelin"
            End If
            ' The amount is converted to minor units: "125.50" becomes 125.5, then 12550, then
            ' "12550". CDbl uses the current culture, and a non-numeric amount throws into the
            ' Catch block.
            If req = "" Then req = "<?xml version=""1.0""?><purchase-request><TransactionInput ID=""" + txnId + """><Card><IsManualEntry>true</IsManualEntry><CardNumber>1111111111111111</CardNumber><ExpirationDate><MM>00</MM><YY>00</YY></ExpirationDate></Card><Amount><BaseAmount>00</BaseAmount><discount>00</discount><CurrencyCode>INR</CurrencyCode>" + "<Amnt>" + CStr(CDbl(amount) * 100) + "</Amnt>" + "</Amount><POS><POSReferenceNumber>" + pos_ref_no + "</POSReferenceNumber><TransactionTime>" + trans_time + "</TransactionTime><User><ID>0</ID><Name>******</Name></User><TrackingNumber>000</TrackingNumber></POS></TransactionInput></purchase-request>"
            WriteSetupLog("I", "XML Request : " & req, "DoProcess")
            WriteSetupLog("I", "Dll invoke started")
            res = innovEFT(txnMode, txnType, req)
            WriteSetupLog("I", "XML Response : " & res, "DoProcess")
            Dim doc As New XmlDocument
            ' An empty or malformed reply makes LoadXml throw, so the result is a Failure from the
            ' Catch block.
            doc.LoadXml(res)
            Dim list As XmlNodeList = doc.GetElementsByTagName("HostResponse")
            ' The first child of each HostResponse is the code and the second is the message. If
            ' there are several, the last one wins. A node with fewer children makes Item return
            ' Nothing, and reading InnerText then throws.
            For Each node As XmlNode In list
                responseCode = node.ChildNodes.Item(0).InnerText
                ResponseCodeSyrira = "Syrira Code - " & responseCode
                WriteSetupLog("I", "XML Response Code:" & responseCode, "DoProcess")
                Response = node.ChildNodes.Item(1).InnerText
                WriteSetupLog("I", "XML Response Message:" & Response, "DoProcess")
            Next

            ' Both parts must hold: a message of APPROVED in any case and a code of exactly "00".
            ' With no HostResponse, Response is still Nothing and ToUpper throws.
            If Response.ToUpper = "APPROVED" And responseCode = "00" Then
                Status = "Success"
            ElseIf Response.ToUpper.Contains("CONNECTION") Then
                Status = "Failure"
                Response = Response & ". Please check the Status enquiry to verify the transaction status."
            Else
                Status = "Failure"
            End If

            WriteSetupLog("I", "Status of transaction :" & Status, "DoProcess")
            ' DoEvents paints the completed state before Close removes the form.
            imgProgress.Visible = False
            imgSuccess.Visible = True
            lblprogress.Visible = False
            lblComplete.Visible = True
            Application.DoEvents()
            Me.Close()
        Catch ex As Exception
            Status = "Failure"
            Response = "Error occured due to wrong setup configuration"
            ' In VB, Nothing = "" is True, so an unset code is also replaced, while a code already
            ' parsed is kept.
            If ResponseCodeSyrira = "" Then
                ResponseCodeSyrira = "Error Code - 0001"
            End If
            WriteSetupLog("I", "STATUS : " & Status, "")
            WriteSetupLog("I", "RESPONSE : " & Response, "")
            WriteSetupLog("I", "EXCEPTION : " & ex.Message)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns a one-row table whose table_count column holds the highest INID_ID, or 0 if the
    ''' table is empty. On any error it logs and returns Nothing.
    ''' </summary>
    Public Function GetData(ByVal connStr As String) As DataTable
        Try
            WriteSetupLog("I", "Getting Data", "GetData")
            Dim cmd As SqlCommand
            Using conn As New SqlConnection(connStr)
            conn.Open()
            Dim dt As DataTable
            Dim strQuery As String = "select ISNULL(max(INID_ID),0)  as table_count from SYRIRA_INTG_DTL "
            cmd = New SqlCommand(strQuery, conn)
            dt = New DataTable()
            dt.Load(cmd.ExecuteReader())
            conn.Close()

            Return dt
            End Using
        Catch ex As Exception
            WriteSetupLog("I", "GetData Error : " & ex.Message, "GetData")
        End Try
    End Function

    ''' <summary>
    ''' Only Msg is written, each line prefixed with INFO and the local time; type, FormName and
    ''' ProcedureName are ignored. Write errors are swallowed, so logging never interrupts a
    ''' payment.
    ''' </summary>
    Public Shared Sub WriteSetupLog(ByVal type As String, ByVal Msg As String, Optional ByVal FormName As String = "", Optional ByVal ProcedureName As String = "")

        Try
            ''creating the log file.
            File.AppendAllText(filename, "INFO - Date : " & DateTime.Now & " INFO Message : " & Msg & System.Environment.NewLine)
        Catch ex As Exception

        End Try
    End Sub
End Class
