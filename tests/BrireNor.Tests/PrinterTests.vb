Imports BrireNor

' Against this machine's print system (CUPS), with queues that print to files; WMI, wmic and
' WScript.Network are the stand-ins under stubs/ (stubs/wmic on the PATH).
Public Class PrinterTests
    Implements IDisposable

    ''' <summary>
    ''' The random six-digit hex suffix gives each test instance a CUPS queue of its own, so tests
    ''' that run side by side never touch the same queue.
    ''' </summary>
    Private ReadOnly queue As String = "Pos" & Guid.NewGuid().ToString("N").Substring(0, 6)
    Private ReadOnly status As New ClsPrinterStatus()

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with a fresh queue that the
    ''' constructor creates and Dispose removes.
    ''' </summary>
    Public Sub New()
        ' The -E flag enables the queue and makes it accept jobs, and the -v option makes it print
        ' to a file under /tmp; the report checks later expect exactly that file URI as the port
        ' name.
        Cups("lpadmin", "-p " & queue & " -E -v file:///tmp/" & queue & ".prn -D Receipts")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cups("lpadmin", "-x " & queue)
    End Sub

    ''' <summary>
    ''' Each row first applies a CUPS command to the queue. The empty row leaves the queue as
    ''' created, so no popup is expected and there is no verdict to compare.
    ''' </summary>
    <Theory>
    <InlineData("", 0, "")>
    <InlineData("cupsdisable", 1, "Printer Status:-Paused")>
    <InlineData("cupsreject", 1, "Printer Status:-Offline")>
    Public Sub ReportAndVerdictOfAQueue(ByVal change As String, ByVal popup As Integer, ByVal verdict As String)
        If change <> "" Then Cups(change, queue)
        ' The name is passed upper-cased, yet the report must still show the queue's own spelling,
        ' so the lookup has to match names without regard to case.
        Dim report As String = status.GetPrinterStatus(queue.ToUpper())
        Assert.Contains("Printer Name    :" & queue, report)
        Assert.Contains("Port Name       :file:///tmp/" & queue & ".prn", report)
        Assert.Equal(popup, status.PrinterPopup)
        If verdict <> "" Then Assert.Equal(verdict, status.StatusMessagePOP)
    End Sub

    <Fact>
    Public Sub StatusLinesAndOneProperty()
        Dim lines As ArrayList = status.GetPrinterStatusArray(queue)
        ' The array always has twelve entries; index 1 holds the queue name, index 4 the word
        ' Local and index 11 the status Ready.
        Assert.Equal(12, lines.Count)
        Assert.Equal({queue, "Local", "Ready"}, {CStr(lines(1)), CStr(lines(4)), CStr(lines(11))})
        Assert.Equal("file:///tmp/" & queue & ".prn", status.GetPrinterStatusProperties(queue, ClsPrinterStatus.PrinterPropertiesName.PortName))
    End Sub

    <Fact>
    Public Sub ListSetDefaultAndDelete()
        Assert.True(status.SetDefaultSystemPrinter(queue))
        ' Mono reads the default printer again when the list is read.
        Assert.Contains(queue, status.GetPrinterList().Cast(Of String)())
        Assert.Equal(queue, status.GetSetAsDefaultPrinter())
        Dim other As String = queue & "b"
        ' A second queue gives the deletion below another printer that can take over as the
        ' default.
        Cups("lpadmin", "-p " & other & " -E -v file:///tmp/" & other & ".prn")
        ' Deleting the default printer first moves the default to the next one listed.
        Dim nextListed As String = status.GetPrinterList().Cast(Of String)().First(Function(p) p <> queue)
        status.DeleteInstallPrinter(queue)
        Assert.DoesNotContain(queue, status.GetPrinterList().Cast(Of String)())
        Assert.Equal(nextListed, status.GetSetAsDefaultPrinter())
        ' Dispose removes only the first queue, so the second one is deleted here.
        Cups("lpadmin", "-x " & other)
    End Sub

    <Fact>
    Public Sub PrintDirectlyIsSeenInTheNextReport()
        status.PrintDirectlyToThePrinterEnableDisable(True, queue)
        ' After direct printing is switched on, the next report must show spooling as off;
        ' switching it back must turn spooling on again.
        Assert.Contains("Spool Enabled   :False", status.GetPrinterStatus(queue))
        Assert.StartsWith("Print directly to the printer enabled.", CStr(status.MessageBoxMessage))
        status.PrintDirectlyToThePrinterEnableDisable(False, queue)
        Assert.Contains("Spool Enabled   :True", status.GetPrinterStatus(queue))
    End Sub

    <Fact>
    Public Sub PingOfThisMachine()
        Assert.True(status.IPSystemNamePing("127.0.0.1"))
    End Sub
End Class
