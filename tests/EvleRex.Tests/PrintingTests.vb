Imports System.Text.RegularExpressions

''' <summary>
''' Documents drawn through ComGARVENEX as the POS draws them, printed to a CUPS queue whose output
''' is written to a file (stubs/cups/tofile).
''' </summary>
Public Class PrintingTests
    Implements IDisposable

    ''' <summary>
    ''' The queue name takes six random hex characters so that each test instance gets its own CUPS
    ''' queue, output file and design folder, and runs cannot collide over them.
    ''' </summary>
    Private ReadOnly queue As String = "Doc" & Guid.NewGuid().ToString("N").Substring(0, 6)
    ''' <summary>
    ''' The tofile backend writes each job sent to the queue into this file. Printed polls it and
    ''' Dispose deletes it.
    ''' </summary>
    Private ReadOnly output As String = "/tmp/" & queue & ".prn"
    ''' <summary>
    ''' connectCn takes this as the design folder. The PDF test expects PDFDownload under it, and
    ''' the unknown-printer test reads Log_EvleRex.txt from it.
    ''' </summary>
    Private ReadOnly designPath As String = IO.Path.Combine(IO.Path.GetTempPath(), queue)
    Private ReadOnly doc As New ComGARVENEX()

    Public Sub New()
        ' -p names the queue, -E enables it and lets it accept jobs, and -v points its device at
        ' the tofile backend writing to output.
        Cups("lpadmin", "-p " & queue & " -E -v tofile:" & output)
        Cups("lpoptions", "-d " & queue) ' Mono's printing needs a default printer that exists
        IO.Directory.CreateDirectory(designPath)
        ' vbPrinter is module-level state that outlives a test instance. It is cleared here so the
        ' dot-matrix test's height check sees only the printer its own document set up.
        ModCommon.vbPrinter = Nothing
        doc.connectCn("", designPath)
        ' Dot-matrix mode starts off. Only the dot-matrix test turns it on, before it draws
        ' anything.
        doc.PDotmatrixEnabled = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cups("lpadmin", "-x " & queue)
        ' Deleting a file that was never written does not throw, so tests that print nothing still
        ' clean up.
        IO.File.Delete(output)
        IO.Directory.Delete(designPath, True)
    End Sub

    ''' <summary>What the queue wrote, once the file has stopped growing.</summary>
    Private Function Printed() As String
        ' Starting at -1 means the first length read can never match. A result therefore needs two
        ' equal lengths read 200 ms apart. After 100 tries (about 20 s) the function gives up and
        ' returns "", so the caller's assertion fails instead of waiting forever. Code page 28591
        ' (Latin-1) maps each byte to one character, so control bytes such as ESC come back
        ' unchanged.
        Dim size As Long = -1
        For i = 1 To 100
            Threading.Thread.Sleep(200)
            If IO.File.Exists(output) Then
                If New IO.FileInfo(output).Length = size Then Return IO.File.ReadAllText(output, Text.Encoding.GetEncoding(28591))
                size = New IO.FileInfo(output).Length
            End If
        Next
        Return ""
    End Function

    Private Sub DrawTwoPages(ByVal docType As ComGARVENEX.DocType, Optional ByVal convertToPdf As Integer = 0)
        Assert.True(doc.setPrintName(queue))
        ' 210 by 297 are the paper's width and height in mm (A4). convertToPdf is passed through
        ' to choose whether a PDF is written as well.
        Assert.True(doc.setPaperSize("1", 7, "INVOICE", "Invoice", docType, 210, 297, convertToPdf, 1, 0, 0))
        doc.WriteText("Invoice", "DejaVu Sans", 14, "0", 10, 10, 1, 0, 0, 0)
        doc.WriteBoxHLineVLine(10, 25, 190, 40, "0", "16777215", 1, 3, 1)
        doc.writeBarcode(15, 55, True, "12345678", "C", 1, True, 12, "")
        doc.newPage()
        doc.WriteText("Total 25.00", "DejaVu Sans", 12, "0", 10, 10, 0, 0, 0, 0)
    End Sub

    <Fact>
    Public Sub APrintedDocumentReachesTheQueueWithItsPages()
        DrawTwoPages(ComGARVENEX.DocType.Print)
        doc.endDoc()
        Dim job = Printed()
        Assert.StartsWith("%!PS", job)
        ' The two pages come from the newPage call inside DrawTwoPages.
        Assert.Contains("%%Pages: 2", job)
    End Sub

    <Fact>
    Public Sub AKilledDocumentIsNotPrinted()
        DrawTwoPages(ComGARVENEX.DocType.Print)
        ' KillDoc discards the two drawn pages. The same instance then starts, draws and ends a
        ' one-page reprint, and that job is the one found in the queue file.
        doc.KillDoc()
        Assert.True(doc.setPaperSize("2", 7, "INVOICE", "Invoice", ComGARVENEX.DocType.Print, 210, 297, 0, 1, 0, 0))
        doc.WriteText("Reprint", "DejaVu Sans", 12, "0", 10, 10, 0, 0, 0, 0)
        doc.endDoc()
        Assert.Contains("%%Pages: 1", Printed())
    End Sub

    <Fact>
    Public Sub DotMatrixTextIsQueuedThenFedPageByPageWithTheLastPageCut()
        doc.PDotmatrixEnabled = 1
        Assert.True(doc.setPrintName(queue))
        Assert.True(doc.setPaperSize("1", 7, "BILL", "Bill", ComGARVENEX.DocType.PrePrint, 210, 297, 0, 1, 0, 0))
        doc.WriteText("Line 1", "DejaVu Sans", 10, "0", 10, 10, 0, 0, 0, 0)
        ' A y of 400 mm lies beyond one A4 page, so this line falls onto a second page.
        doc.WriteText("Line 2", "DejaVu Sans", 10, "0", 10, 400, 0, 0, 0, 0)
        ' In dot-matrix mode the text is held back, so nothing reaches the queue before endDoc.
        Assert.False(IO.File.Exists(output))
        doc.endDoc()
        Dim job = Printed()
        ' The height range checked next works out to about 6826 twips: 405 × 56.692 ≈ 22960, less
        ' (CInt(16833.6) = 16834, minus 600 = 16234), plus 100.
        Assert.Contains("%%Pages: 2", job)
        ' The last page is cut to what is left: (400 + 5) mm in twips, less the first page (the A4
        ' paper's height less 600 twips), plus 100 twips.
        Assert.InRange(ModCommon.vbPrinter.Height, 405 * 56.692 - (CInt(1169 * 14.4) - 600) + 100 - 1, 405 * 56.692 - (CInt(1169 * 14.4) - 600) + 100)
    End Sub

    <Fact>
    Public Sub ThePdfOfADocumentHasItsPagesAtThePaperSize()
        DrawTwoPages(ComGARVENEX.DocType.Print, convertToPdf:=1)
        doc.endDoc()
        Dim pdf = IO.File.ReadAllText(doc.getPdfFileName(), Text.Encoding.GetEncoding(28591))
        ' Backslashes are turned into slashes so the comparison holds whichever separator the name
        ' was built with.
        Assert.StartsWith(IO.Path.Combine(designPath, "PDFDownload", "INVOICE", "DOC1_INVOICE.pdf"), doc.getPdfFileName().Replace("\", "/"))
        ' (210 + 2) x (297 + 2) mm in points.
        Dim boxes = Regex.Matches(pdf, "/MediaBox\s*\[0 0 ([\d.]+) ([\d.]+)\]").Cast(Of Match)().ToList()
        ' There is one MediaBox per page, and boxes(1) is the second page. 212 mm × 72 / 25.4 ≈
        ' 600.9 pt, and 299 mm ≈ 847.6 pt.
        Assert.Equal(2, boxes.Count)
        Assert.InRange(CDbl(boxes(1).Groups(1).Value), 600.5, 601.5)
        Assert.InRange(CDbl(boxes(1).Groups(2).Value), 847, 848)
        ' The drawing fills the page at its size: rendered at 5 pixels a millimetre, the box's right
        ' edge (10 + 190 mm) is the last dark pixel of a row through the box.
        Dim page As String = IO.Path.Combine(designPath, "page")
        ' 127 dpi is exactly 5 pixels a millimetre (127 / 25.4). -singlefile renders only the
        ' first page, to page.png. WaitForExit makes sure the image exists before it is opened.
        Process.Start(New ProcessStartInfo("pdftoppm", "-r 127 -singlefile -png " & doc.getPdfFileName().Replace("\", "/") & " " & page) With {.UseShellExecute = False}).WaitForExit()
        Using image As New Bitmap(page & ".png")
            ' Row 225 is 45 mm down the page. 10 + 190 mm × 5 = 1000 px, and the range allows ±10
            ' px (±2 mm).
            Assert.InRange(Enumerable.Range(0, image.Width).Last(Function(x) image.GetPixel(x, 225).GetBrightness() < 0.5), 990, 1010)
        End Using
        ' After DOC1 is deleted, the next document does not take DOC2's name from the file count.
        Dim first As String = doc.getPdfFileName().Replace("\", "/")
        DrawTwoPages(ComGARVENEX.DocType.Print, convertToPdf:=1)
        doc.endDoc()
        ' With DOC1 gone only DOC2 is left in the folder, so naming by file count would give DOC2
        ' again and clash with it. The third document must be DOC3.
        IO.File.Delete(first)
        DrawTwoPages(ComGARVENEX.DocType.Print, convertToPdf:=1)
        doc.endDoc()
        Assert.EndsWith("DOC3_INVOICE.pdf", doc.getPdfFileName())
    End Sub

    <Fact>
    Public Sub RawDataReachesThePrinterAsOneJobUnchanged()
        ' ESC @ and the line feed must reach the queue as bytes, not as a drawn page. The Latin-1
        ' read in Printed lets them be compared exactly.
        doc.SendToPrinter("Receipt", "RAW" & Chr(27) & "@LINE" & vbLf, queue)
        Assert.Equal("RAW" & Chr(27) & "@LINE" & vbLf, Printed())
    End Sub

    <Fact>
    Public Sub AnUnknownPrinterIsLoggedAndRawDataToItIsRefused()
        ' An unknown queue makes setPrintName return False and write a log entry naming the
        ' procedure.
        Assert.False(doc.setPrintName("NoSuchPrinter"))
        Assert.False(doc.checkVBPowerpackInstalled())
        Assert.Contains("Procedure Name : setPrintName", IO.File.ReadAllText(IO.Path.Combine(designPath, "Log_EvleRex.txt")))
        Dim shown As String = ""
        ' The driver answers the message box from SendToPrinter with OK and records its text. The
        ' one step clicks ButOk on the download window that downloadVBPowerpackFrameWork shows.
        Using driver = New Dialogs().On("FrmDownloadWindow", Sub(form)
                                                                   shown = form.Name
                                                                   Dialogs.Control(Of Button)(form, "ButOk").PerformClick()
                                                               End Sub)
            doc.SendToPrinter("Receipt", "RAW", "NoSuchPrinter")
            doc.downloadVBPowerpackFrameWork()
            ' This is the only message, so the download window raises none of its own.
            Assert.Equal({"Printer not found: NoSuchPrinter"}, driver.Messages)
        End Using
        Assert.Equal("FrmDownloadWindow", shown)
    End Sub

    <Fact>
    Public Sub RegionalNumeralsReplaceTheDigitsOfAPrintedLine()
        ' A catalog name unique to this test keeps its language and numeral rows apart from other
        ' runs.
        Dim catalog = "num" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' ta-IN is made the default printing language and maps the digits 1, 2 and 5, which are
        ' all the digits of "1525".
        Sql(catalog, "insert into med_lang_locid (mll_locale_id, mll_lang_name, mll_default_menu, mll_default_printing) values ('ta-IN', 'Tamil', 1, 1); insert into med_unicode_numbers values ('ta-IN', '1', 'X'), ('ta-IN', '2', 'Y'), ('ta-IN', '5', 'Z')")
        doc.connectionEstablish(StandIn.DataSource, catalog, "sa")
        Assert.True(doc.setPrintName(queue))
        doc.setPaperSize("1", 7, "BILL", "Bill", ComGARVENEX.DocType.Print, 80, 100, 0, 1, 0, 0)
        doc.WriteText_Regional_Language_Field("1525", "DejaVu Sans", 12, "0", 5, 5, 0, 0, 0, 0, "RPOS7")
        doc.endDoc()
        ' The text operator holds the glyphs between kerning numbers: [(XZ)-5(Y)-14(Z)]TJ.
        Dim line = Regex.Match(Printed(), "\[(.*)\]TJ").Groups(1).Value
        ' The pattern removes every ")(", with or without a kerning number between, plus the
        ' opening "(" and closing ")". What is left is the glyphs in order: 1525 becomes XZYZ.
        Assert.Equal("XZYZ", Regex.Replace(line, "\)-?[\d.]*\(|^\(|\)$", ""))
    End Sub
End Class
