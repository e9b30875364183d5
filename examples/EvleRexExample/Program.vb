' The POS's part in printing a document through 009's ComGARVENEX (ProgID EvleRex.ComGARVENEX):
' a two-page sample (text, box, line, image, barcode) in one mode; and its part in opening the
' regional-language editors, one mode per entry point.
' Usage: EvleRexExample.exe print|dotmatrix|preview|pdf PRINTER [DESIGN_PATH]
'        EvleRexExample.exe raw PRINTER TEXT
'        EvleRexExample.exe editor SERVER PASSWORD DATABASE PRODUCT [ITEM]    (ShowRegLanguageEditor)
'        EvleRexExample.exe customer SERVER PASSWORD DATABASE PRODUCT CODE    (ShowCustomerMaster; 0 lists)
'        EvleRexExample.exe captions CONNECTION|SQLITE_FILE PROFILE           (showRegionalEditor)
'        EvleRexExample.exe numerals SERVER PASSWORD DATABASE PRODUCT PRINTER TEXT
'                                                         (WriteText_Regional_Language_Field, printed)
Module Program
    <STAThread>
    Function Main(ByVal args As String()) As Integer
        If args.Length < 2 Then
            Console.WriteLine("usage: EvleRexExample.exe print|dotmatrix|preview|pdf PRINTER [DESIGN_PATH] | raw PRINTER TEXT | editor|customer|captions|numerals ...")
            Return 2
        End If
        Dim doc As Object = CreateObject("EvleRex.ComGARVENEX")
        Select Case args(0)
            Case "raw"
                doc.SendToPrinter("EvleRexExample", args(2) & vbLf, args(1))
                Return 0
            Case "editor", "customer"
                doc.RLE_ServerName(args(1))
                doc.RLE_ServerPassword(args(2))
                doc.RLE_ServerDatabaseName(args(3))
                doc.RLE_Product(args(4))
                If args(0) = "editor" Then doc.ShowRegLanguageEditor(If(args.Length > 5, CLng(args(5)), 0)) Else doc.ShowCustomerMaster(CLng(args(5)))
                Return 0
            Case "captions"
                doc.showRegionalEditor(args(1), CLng(args(2)))
                Return 0
            Case "numerals"
                doc.connectionEstablish(args(1), args(3), args(2))
                doc.connectCn("", IO.Path.GetTempPath())
                Console.WriteLine("printer set: " & doc.setPrintName(args(5)))
                doc.setPaperSize("1", 7, "BILL", "Bill", 0, 80, 100, 0, 1, 0, 0)
                doc.WriteText_Regional_Language_Field(args(6), "DejaVu Sans", 12, "0", 5, 5, 0, 0, 0, 0, args(4))
                doc.endDoc()
                Return 0
        End Select
        Dim designPath As String = IO.Path.GetFullPath(If(args.Length > 2, args(2), "."))
        Dim logo As String = IO.Path.Combine(designPath, "logo.png")
        Using bmp As New Bitmap(120, 40), g = Graphics.FromImage(bmp)
            g.Clear(Color.SteelBlue)
            g.DrawString("LOGO", New Font("DejaVu Sans", 16), Brushes.White, 20, 8)
            bmp.Save(logo, Imaging.ImageFormat.Png)
        End Using

        ' 0 Print, 1 Preview, 2 PrePrint (text only, paged at endDoc); a PDF goes through the preview.
        Dim docType As Integer = If(args(0) = "dotmatrix", 2, If(args(0) = "preview" Or args(0) = "pdf", 1, 0))
        doc.connectCn("", designPath)
        doc.PDotmatrixEnabled = If(args(0) = "dotmatrix", 1, 0)
        Console.WriteLine("printer set: " & doc.setPrintName(args(1)))
        Console.WriteLine("paper set: " & doc.setPaperSize("1", 7, "INVOICE", "Sample invoice", docType, 210, 297, If(args(0) = "pdf", 1, 0), 1, 0, 0))
        doc.WriteText("Sample invoice", "DejaVu Sans", 14, "0", 10, 10, 1, 0, 0, 0)
        doc.WriteWaterMark(1, 1, True, "SAMPLE", "DejaVu Sans", 40, "12632256", 0, 0, 0, 0)
        doc.WriteBoxHLineVLine(10, 25, 190, 40, "0", "16777215", 1, 3, 1)
        doc.WriteText("Item one          2 x 12.50", "DejaVu Sans", 10, "0", 15, 30, 0, 0, 0, 0)
        doc.WriteBoxHLineVLine(10, 50, 200, 50, "0", "0", 0, 3, 3)
        doc.WriteImage(logo, 160, 5, 40, 15)
        doc.writeBarcode(15, 55, True, "12345678", "C", 1, True, 12, "")
        doc.newPage()
        doc.WriteText("Page two: total 25.00", "DejaVu Sans", 12, "0", 10, 10, 0, 0, 0, 0)
        doc.endDoc()
        If args(0) = "pdf" Then Console.WriteLine("PDF: " & doc.getPdfFileName())
        doc.closeComGARVENEX()
        Return 0
    End Function
End Module
