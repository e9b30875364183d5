''' <summary>
''' Sends raw data (printer commands) to a printer as one job through the spooler calls of winspool.
''' </summary>
Module rawPrinter
    ''' <summary>
    ''' Ansi layout with fields in the native order is what StartDocPrinterA expects of its DOCINFOA
    ''' argument.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, CharSet:=System.Runtime.InteropServices.CharSet.Ansi)>
    Private Structure DOCINFOA
        Public pDocName As String
        Public pOutputFile As String
        Public pDataType As String
    End Structure

    Private Declare Ansi Function OpenPrinter Lib "winspool.drv" Alias "OpenPrinterA" (ByVal pPrinterName As String, ByRef phPrinter As IntPtr, ByVal pDefault As IntPtr) As Boolean
    Private Declare Ansi Function StartDocPrinter Lib "winspool.drv" Alias "StartDocPrinterA" (ByVal hPrinter As IntPtr, ByVal level As Integer, ByRef pDocInfo As DOCINFOA) As Integer
    Private Declare Function StartPagePrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr) As Boolean
    Private Declare Function WritePrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr, ByVal pBuf As Byte(), ByVal cbBuf As Integer, ByRef pcWritten As Integer) As Boolean
    Private Declare Function EndPagePrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr) As Boolean
    Private Declare Function EndDocPrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr) As Boolean
    Private Declare Function ClosePrinter Lib "winspool.drv" (ByVal hPrinter As IntPtr) As Boolean

    Public Sub rawPrinter_SendToPrinter(ByVal printerJobName As String, ByVal rawStringToSendToThePrinter As String, ByVal printerNameAsDescribedByPrintManager As String)
        Dim hPrinter As IntPtr
        ' ASCII printer control codes keep their byte values under Encoding.Default, whether that
        ' is an ANSI code page or UTF-8.
        Dim data As Byte() = System.Text.Encoding.Default.GetBytes(rawStringToSendToThePrinter)
        Dim written As Integer
        ' The check comes before Try, so ClosePrinter only ever receives a handle that was opened.
        If Not OpenPrinter(printerNameAsDescribedByPrintManager, hPrinter, IntPtr.Zero) Then
            Throw New System.ComponentModel.Win32Exception("Printer not found: " & printerNameAsDescribedByPrintManager)
        End If
        Try
            ' The RAW data type has the spooler pass the bytes to the printer as they are, and
            ' leaving pOutputFile unset keeps the job off a file.
            Dim docInfo As New DOCINFOA With {.pDocName = printerJobName, .pDataType = "RAW"}
            ' OrElse stops at the first step that fails, and a short write (written less than
            ' data.Length) also counts as a failure. The throw then skips the later End calls, but
            ' Finally still closes the handle.
            If StartDocPrinter(hPrinter, 1, docInfo) = 0 OrElse Not StartPagePrinter(hPrinter) OrElse
               Not WritePrinter(hPrinter, data, data.Length, written) OrElse written <> data.Length OrElse
               Not EndPagePrinter(hPrinter) OrElse Not EndDocPrinter(hPrinter) Then
                Throw New System.ComponentModel.Win32Exception("The job could not be sent to " & printerNameAsDescribedByPrintManager)
            End If
        Finally
            ClosePrinter(hPrinter)
        End Try
    End Sub
End Module
