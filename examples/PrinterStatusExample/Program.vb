' Example host for 001: prints a printer's report and verdict, then lists the printers.
' Usage: PrinterStatusExample.exe [PRINTER]   (the default printer when not given)
Module Program
    Sub Main(ByVal args As String())
        Dim status As New BrireNor.ClsPrinterStatus()
        Dim printer As String = If(args.Length > 0, args(0), status.GetSetAsDefaultPrinter())
        Console.Write(status.GetPrinterStatus(printer))
        Console.WriteLine("Verdict: popup " & status.PrinterPopup & " " & CStr(status.StatusMessagePOP) & " " & CStr(status.MessageBoxMessage))
        Console.WriteLine("Printers: " & String.Join(", ", status.GetPrinterList().Cast(Of String)()) & " (default " & status.GetSetAsDefaultPrinter() & ")")
    End Sub
End Module
