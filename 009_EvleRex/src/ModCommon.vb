Imports System.IO
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

Module ModCommon
    Public cnRegLongString As String
    Public regLongProfileId As Long
    ''' <summary>
    ''' Its DoWork handler fills printerlist on a worker thread after a one-second pause.
    ''' </summary>
    Public WithEvents backgroundWork As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Its Tick handler fills printerlist once and then stops the timer.
    ''' </summary>
    Public WithEvents timerPrintList As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Late-bound object made by CreatePreprintDll; it stays Nothing until the first creation
    ''' succeeds, and later calls reuse it.
    ''' </summary>
    Public vbGARVENEXDll As Object
    ''' <summary>
    ''' Grown one element per printer by the timer and background-worker handlers; it is Nothing
    ''' until the first printer is added.
    ''' </summary>
    Public printerlist() As Printer
    Public fontSetting As Font
    Public fontStyle As New System.Drawing.FontStyle()
    Public fontAlg As New System.Drawing.StringFormat()
    Public myBrush As New SolidBrush(Drawing.Color.Black)
    ''' <summary>
    ''' saveToPdf divides PageWidth and PageHeight by this value to get the millimetres it passes to
    ''' PdfSharp, e.g. 794 / 3.7795277 is about 210.08 mm.
    ''' </summary>
    Public pixelSize As Single = 3.7795277
    ''' <summary>
    ''' Pixel width of the page bitmap and the preview picture; saveToPdf also derives the PDF page
    ''' width from it through pixelSize.
    ''' </summary>
    Public PageWidth As Single
    Public PageHeight As Single
    ''' <summary>
    ''' Preview form: CreateBitMapImage resizes its PicPage, saveToPdf turns each PicBox image into
    ''' a PDF page, and clearMemory clears PicBox.
    ''' </summary>
    Public pic As FrmViewPrint
    Public PageIndex As Long
    Public conv As New System.Drawing.ColorConverter()
    Public WithEvents vbPrinter As Printer
    Public MainY As Single
    Public bmap As Bitmap
    Public grp As Graphics
    Public indxList As New List(Of PrintIndex)
    Public textCollectionList As New List(Of TextCol)
    Public pageList As New List(Of PageDetails)
    ''' <summary>
    ''' clearMemory frees the drawing objects only when this is Preview.
    ''' </summary>
    Public TempDocType As ComGARVENEX.DocType
    Public idxInc As Integer
    Public LastY As Single
    Public printPageHeight As Single
    Public noofpage As Integer
    Public orgPrinterHeight As Single
    Public runningPageCnt As Single
    Public garvenexCnString As String
    ''' <summary>
    ''' Root folder for the error log, the timing file and the PDFDownload tree; saveToPdf fills it
    ''' from garvenexDesignPath_prop when it is empty.
    ''' </summary>
    Public garvenexDesignPath As String
    Public garvenexProfileId As Long
    Public garvenexProfileSeqNo As String
    Public garvenexProfileType As String
    Public garvenexProfileName As String
    Public garvenexConvertToPdf As Integer
    Public garvenexOpenPdfFile As Boolean
    ''' <summary>
    ''' The value 2 gives landscape PDF pages; any other value gives portrait.
    ''' </summary>
    Public garvenexOrientation As Integer
    ''' <summary>
    ''' saveToPdf sets this to the full path of the PDF it writes; the path is assigned before the
    ''' pages are built.
    ''' </summary>
    Public garvenexPdfFileName As String
    ''' <summary>
    ''' Only the value 1 turns on timing entries and the timing file.
    ''' </summary>
    Public garvenexCreateTimeLogFile As Integer
    Public timeAnalysis As String
    Public garvenexOffLineSystem As Integer
    Public garvenexDesignPath_prop As String
    ''' <summary>
    ''' This field and glb_RLE_EditorType choose which query set editorCollectionQuery builds.
    ''' </summary>
    Public glb_RLE_ProductCode As Int32 = 0
    Public glb_RLE_EditorType As Int32 = 1
    Public glb_RLE_RecordCheckQuery As String = ""
    Public glb_RLE_InsertQuery As String = ""
    Public glb_RLE_UpdateQuery As String = ""
    Public glb_RLE_ViewQuery As String = ""
    Public glb_RLE_DeleteQuery As String = ""
    Public glb_RLE_EditorServerName As String = ""
    Public glb_RLE_EditorServerPassword As String = ""
    Public glb_RLE_EditorServerDatabase As String = ""
    Public glb_RLE_EditorServerUserName As String = ""
    Public glb_RLE_CON As System.Data.SqlClient.SqlConnection
    Public glb_RLE_FilterMenuFontName As String
    ''' <summary>
    ''' When it is above zero, the item view query is limited to this one item code.
    ''' </summary>
    Public glb_CustomerCode As Long
    Public glb_ItemCode As Long
    Public DotmatrixEnabled As Integer

    ''' <summary>
    ''' Makes a fresh white page bitmap and its Graphics for drawing, and sizes the preview picture
    ''' to match; on any failure it logs and returns False, the default for a Boolean function that
    ''' does not reach Return.
    ''' </summary>
    Public Function CreateBitMapImage() As Boolean
        Call timeAnalysisFunction("CreateBitMapImage", "S")
        Try
            ' The Single sizes become Integer pixel counts for the Bitmap constructor; a zero or
            ' oversized size throws and lands in a Catch.
            bmap = New Bitmap(PageWidth, PageHeight, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            grp = Graphics.FromImage(bmap)
            grp.Clear(Color.White)
            ' From here on, drawing coordinates on grp are in millimetres, while the bitmap's own
            ' size stays in pixels.
            grp.PageUnit = GraphicsUnit.Millimeter
            pic.PicPage.Size = New System.Drawing.Size(PageWidth, PageHeight)
            Call timeAnalysisFunction("CreateBitMapImage", "E")
            Return True
        Catch ex As OutOfMemoryException
            Call timeAnalysisFunction("CreateBitMapImage", "E")
            Call writeErrorLog("CreateBitMapImage", ex.ToString())
        Catch ex As Exception
            Call timeAnalysisFunction("CreateBitMapImage", "E")
            Call writeErrorLog("CreateBitMapImage", ex.ToString())
        End Try
    End Function
    ''' <summary>
    ''' Turns a colour string into an opaque Color; any text that cannot be converted yields Black
    ''' instead of an error.
    ''' </summary>
    Public Function getColorCode(ByVal colorString As String) As Color
        Call timeAnalysisFunction("getColorCode", "S")
        Dim myColor As System.Drawing.Color
        Try
            Dim newColor As New Color
            ' ConvertFromString accepts colour names or hex text; unknown text throws and falls to
            ' the Catch that returns Black.
            myColor = conv.ConvertFromString(colorString)
            newColor = myColor
            ' Rebuilding from R, G and B drops the alpha channel, so "#80FF0000" becomes fully
            ' opaque red.
            Dim newmyColor As Color = Color.FromArgb(newColor.R, newColor.G, newColor.B)
            Return newmyColor
        Catch ex As OutOfMemoryException
            Return Color.Black
        Catch ex As Exception
            Return Color.Black
        End Try

    End Function
    ''' <summary>
    ''' Removes Log_EvleRex.txt from the design folder, or from the fallback path, and ignores every
    ''' failure.
    ''' </summary>
    Public Function deleteLogFile() As Boolean
        Try
            Dim myLogPath As String
            ' When the design folder is missing, it falls back to Application.ExecutablePath.
            If Not Directory.Exists(garvenexDesignPath) Then
                myLogPath = Application.ExecutablePath
            Else
                myLogPath = garvenexDesignPath
            End If

            If Not Directory.Exists(myLogPath & "\GARVENEX_ErrorLog") Then
                Directory.CreateDirectory(myLogPath & "\GARVENEX_ErrorLog")
            End If
            ' The log file sits directly in the chosen folder, not inside GARVENEX_ErrorLog; this
            ' is the same file writeErrorLog appends to when the design folder exists.
            myLogPath = myLogPath & "\Log_EvleRex.txt"
            If File.Exists(myLogPath) = True Then
                IO.File.Delete(myLogPath)
            End If
        Catch ex As OutOfMemoryException
        Catch ex As IOException
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Removes TimeAnalysis_ERL.txt, the file createTimeAnalysisFile appends to under the design
    ''' folder, and ignores every failure.
    ''' </summary>
    Public Function deleteTimeLogFile() As Boolean
        Try
            Dim myLogPath As String
            If Not Directory.Exists(garvenexDesignPath) Then
                Dim myExePath As String = Application.ExecutablePath
                myLogPath = myExePath & "\" & "TimeAnalysis_ERL.txt"
            Else
                myLogPath = garvenexDesignPath & "\" & "TimeAnalysis_ERL.txt"
            End If
            If File.Exists(myLogPath) = True Then
                IO.File.Delete(myLogPath)
            End If
        Catch ex As OutOfMemoryException
        Catch ex As IOException
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Appends one framed entry, with the current time, the procedure name and the message, to
    ''' Log_EvleRex.txt.
    ''' </summary>
    Public Sub writeErrorLog(ByVal ProcedureName As String, ByVal ErrorMessage As String)
        Try
            Dim myLogPath As String
            Dim sW As StreamWriter
            ' Without a design folder, the log goes to the process's current directory.
            If Not Directory.Exists(garvenexDesignPath) Then
                myLogPath = Directory.GetCurrentDirectory()
            Else
                myLogPath = garvenexDesignPath
            End If

            If Not Directory.Exists(myLogPath & "\GARVENEX_ErrorLog") Then
                Directory.CreateDirectory(myLogPath & "\GARVENEX_ErrorLog")
            End If
            myLogPath = myLogPath & "\Log_EvleRex.txt"
            ' An empty file is created first when none exists, and then the entry is appended.
            If Not (File.Exists(myLogPath)) Then
                sW = File.CreateText(myLogPath)
                sW.Flush()
                sW.Close()
            End If
            sW = File.AppendText(myLogPath)
            sW.WriteLine("**************************************")
            sW.WriteLine("Date & Time : " & Now)
            sW.WriteLine("Procedure Name : " & ProcedureName)
            sW.WriteLine("Error Message : " & ErrorMessage)
            sW.WriteLine("**************************************")
            sW.Flush()
            sW.Close()
        Catch ex As OutOfMemoryException
        Catch ex As IOException
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Builds one PDF from all preview page images and saves it under PDFDownload\&lt;profile
    ''' type&gt; with the next free DOC number, then opens it if garvenexOpenPdfFile is set; errors
    ''' are logged, and no file is saved if any page fails.
    ''' </summary>
    Public Function saveToPdf() As Boolean
        Call timeAnalysisFunction("saveToPdf", "S")
        Try
            Dim pdfDoc As New PdfSharp.Pdf.PdfDocument
            ' Filling an empty design path here also changes where later logs and files go.
            If garvenexDesignPath = "" Then
                garvenexDesignPath = garvenexDesignPath_prop
            End If
            If Not Directory.Exists(garvenexDesignPath & "\PDFDownload") Then
                Directory.CreateDirectory(garvenexDesignPath & "\PDFDownload")
            End If
            If Not Directory.Exists(garvenexDesignPath & "\PDFDownload\" & garvenexProfileType) Then
                Directory.CreateDirectory(garvenexDesignPath & "\PDFDownload\" & garvenexProfileType)
            End If
            garvenexPdfFileName = ""
            ' The number starts one past the count of files in the folder: with 3 files DocNo is
            ' 4, and if DOC4_<type>.pdf exists the loop tries 5, and so on.
            Dim DocNo As Long = (Directory.GetFiles(garvenexDesignPath & "\PDFDownload\" & garvenexProfileType).Length) + 1
            Do While File.Exists(garvenexDesignPath & "\PDFDownload\" & garvenexProfileType & "\" & "DOC" & DocNo & "_" & garvenexProfileType & ".pdf")
                DocNo = DocNo + 1 ' a number left free by a deleted document is taken by an existing one
            Loop
            garvenexPdfFileName = garvenexDesignPath & "\PDFDownload\" & garvenexProfileType & "\" & "DOC" & DocNo & "_" & garvenexProfileType & ".pdf"
            Dim idx As Integer
            ' Makes one PDF page per PicBox entry, in index order, so PicBox must still be set,
            ' which means this runs before clearMemory.
            For idx = 0 To pic.PicBox.Length - 1
                If garvenexOrientation = 2 Then
                    pdfDoc.Pages.Add(New PdfSharp.Pdf.PdfPage()).Orientation = PdfSharp.PageOrientation.Landscape
                Else
                    pdfDoc.Pages.Add(New PdfSharp.Pdf.PdfPage()).Orientation = PdfSharp.PageOrientation.Portrait
                End If
                ' The explicit width and height, converted from pixels to millimetres, set the
                ' final page size.
                pdfDoc.Pages(idx).Width = PdfSharp.Drawing.XUnit.FromMillimeter(PageWidth / pixelSize)
                pdfDoc.Pages(idx).Height = PdfSharp.Drawing.XUnit.FromMillimeter(PageHeight / pixelSize)
                ' The XGraphics works in millimetres, so the DrawImage coordinates below are
                ' millimetres too.
                Dim xgr As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(pdfDoc.Pages(idx), PdfSharp.Drawing.XGraphicsUnit.Millimeter)
                ' Each image is copied, written to a temporary JPEG file and read back as an
                ' XImage, so pages carry JPEG compression.
                Dim tempBmp As Bitmap = New Bitmap(pic.PicBox(idx).Image)
                tempBmp.Save(Path.Combine(garvenexDesignPath, "PDFDownload", garvenexProfileType, "temp_" & idx & ".Jpg"), System.Drawing.Imaging.ImageFormat.Jpeg)
                tempBmp.Dispose()
                Dim ximg As PdfSharp.Drawing.XImage
                ximg = PdfSharp.Drawing.XImage.FromFile(garvenexDesignPath & "\PDFDownload\" & garvenexProfileType & "\" & "temp_" & idx & ".Jpg")
                ' Stretches the image from the top-left corner over the whole page.
                xgr.DrawImage(ximg, 0, 0, PageWidth / pixelSize, PageHeight / pixelSize)
                ximg.Dispose()
                ' The temporary JPEG is deleted after each page, so only the current page's file
                ' exists during the loop.
                If File.Exists(garvenexDesignPath & "\PDFDownload\" & garvenexProfileType & "\" & "temp_" & idx & ".Jpg") = True Then
                    File.Delete(garvenexDesignPath & "\PDFDownload\" & garvenexProfileType & "\" & "temp_" & idx & ".Jpg")
                End If

            Next

            ' The document is written only after every page is added.
            pdfDoc.Save(garvenexPdfFileName)
            pdfDoc.Close()
            If garvenexOpenPdfFile = True Then
                ' Opens the saved PDF through the shell with the program set for .pdf files.
                System.Diagnostics.Process.Start(garvenexDesignPath & "\PDFDownload\" & garvenexProfileType & "\" & "DOC" & DocNo & "_" & garvenexProfileType & ".pdf")
            End If
        Catch ex As OutOfMemoryException
            Call writeErrorLog("saveToPdf", ex.ToString())
        Catch ex As IOException
            Call writeErrorLog("saveToPdf", ex.ToString())
        Catch ex As Exception
            Call writeErrorLog("saveToPdf", ex.ToString())
        End Try
        ' Placed after the Try, so the End timing is recorded whether or not an error occurred.
        Call timeAnalysisFunction("saveToPdf", "E")
    End Function
    ''' <summary>
    ''' In Preview mode, releases the page bitmap and its Graphics and clears the preview images;
    ''' other document types are left untouched.
    ''' </summary>
    Public Function clearMemory() As Boolean
        Call timeAnalysisFunction("clearMemory", "S")
        Try
            If TempDocType = ComGARVENEX.DocType.Preview Then
                bmap.Dispose()
                bmap = Nothing
                grp.Dispose()
                grp = Nothing
                ' After this, saveToPdf can no longer read the pages, so any PDF export must come
                ' first.
                pic.PicBox = Nothing
            End If
            Call timeAnalysisFunction("clearMemory", "E")
        Catch ex As OutOfMemoryException
            Call timeAnalysisFunction("clearMemory", "E")
            Call writeErrorLog("clearMemory [OutOfMemoryException]", ex.ToString)
        Catch ex As Exception
            Call timeAnalysisFunction("clearMemory", "E")
            Call writeErrorLog("clearMemory [Exception]", ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Fills printerlist with the installed printers once per timer start.
    ''' </summary>
    Private Sub timerPrintList_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timerPrintList.Tick
        Dim prn As Object
        Try
            ' Stopping first makes the handler run once, and the timer does not fire again while
            ' the printers are being listed.
            timerPrintList.Stop()
            ' Writes a marker entry into the error log, not an error.
            Call writeErrorLog("timerPrintList_Tick", "Memory Printer Name")

            For Each prn In Printers
                Application.DoEvents()
                If printerlist Is Nothing Then
                    ' The first printer makes a one-element array; after that, ReDim Preserve to
                    ' the current Length adds one slot, so length 2 becomes 3 and the new printer
                    ' goes to index 2.
                    ReDim Preserve ModCommon.printerlist(0)
                Else
                    ReDim Preserve ModCommon.printerlist(ModCommon.printerlist.Length)
                End If
                ' Earlier entries are kept, so each run appends to what is already in the array.
                ModCommon.printerlist(ModCommon.printerlist.Length - 1) = prn
            Next prn
        Catch ex As OutOfMemoryException
            Call writeErrorLog("timerPrintList_Tick", ex.ToString)
        Catch ex As Exception
            Call writeErrorLog("timerPrintList_Tick", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Runs on the worker's thread and does the same printer listing as the timer handler, after a
    ''' one-second sleep.
    ''' </summary>
    Private Sub backgroundWork_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWork.DoWork
        Dim prn As Printer
        Try
            Call writeErrorLog("backgroundWork_DoWork", "Memory Printer Name")
            System.Threading.Thread.Sleep(1000)
            For Each prn In Printers
                Application.DoEvents()
                If printerlist Is Nothing Then
                    ReDim Preserve ModCommon.printerlist(0)
                Else
                    ReDim Preserve ModCommon.printerlist(ModCommon.printerlist.Length)
                End If
                ModCommon.printerlist(ModCommon.printerlist.Length - 1) = prn
            Next prn
        Catch ex As OutOfMemoryException
            Call writeErrorLog("backgroundWork_DoWork", ex.ToString)
        Catch ex As Exception
            Call writeErrorLog("backgroundWork_DoWork", ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Appends a Start or End line with the current time to timeAnalysis when timing is on; any
    ''' other tag adds just a blank line.
    ''' </summary>
    Public Function timeAnalysisFunction(ByVal FuncName As String, ByVal TimeTag As String) As Boolean
        Try
            If garvenexCreateTimeLogFile = 1 Then
                ' Hour, minute, second and millisecond are not zero-padded, so 9 h 5 min 3 s 42 ms
                ' shows as 9:5:3:42.
                Dim myCurTime As String = Format(Now, "dd-MMM-yyyy") & ";" & Now.Hour & ":" & Now.Minute & ":" & Now.Second & ":" & Now.Millisecond
                If TimeTag = "S" Then
                    ' Only the very first Start entry is followed by an extra blank line.
                    If timeAnalysis = "" Then
                        timeAnalysis = timeAnalysis & FuncName & ":- Start :-" & myCurTime & vbCrLf & vbCrLf
                    Else
                        timeAnalysis = timeAnalysis & FuncName & ":- Start :-" & myCurTime & vbCrLf
                    End If
                ElseIf TimeTag = "E" Then
                    timeAnalysis = timeAnalysis & FuncName & ":- End :-" & myCurTime & vbCrLf & vbCrLf
                Else
                    timeAnalysis = timeAnalysis & vbCrLf & vbCrLf
                End If
            End If
        Catch ex As Exception
            Call writeErrorLog("timeAnalysisFunction", ex.ToString())
        End Try
    End Function
    ''' <summary>
    ''' Appends the whole timeAnalysis buffer to TimeAnalysis_ERL.txt in the design folder and opens
    ''' that file in Notepad; the buffer itself is not cleared.
    ''' </summary>
    Public Function createTimeAnalysisFile() As Boolean
        Try
            If garvenexCreateTimeLogFile = 1 Then
                Dim sW As StreamWriter
                Dim myTimeAnalysisPath As String = garvenexDesignPath & "\" & "TimeAnalysis_ERL.txt"
                If Not File.Exists(myTimeAnalysisPath) Then
                    sW = File.CreateText(myTimeAnalysisPath)
                    sW.Flush()
                    sW.Close()
                End If
                sW = File.AppendText(myTimeAnalysisPath)
                sW.WriteLine(timeAnalysis)
                sW.Flush()
                sW.Close()
                Process.Start("notepad.exe", myTimeAnalysisPath)
            End If
        Catch ex As OutOfMemoryException
            Call writeErrorLog("createTimeAnalysisFile", ex.ToString())
        Catch ex As IOException
            Call writeErrorLog("createTimeAnalysisFile", ex.ToString())
        Catch ex As Exception
            Call writeErrorLog("createTimeAnalysisFile", ex.ToString())
        End Try
    End Function
    ''' <summary>
    ''' Ends the first running process whose ProcessName matches processName; that name has no
    ''' ".exe" extension.
    ''' </summary>
    Public Function killProcessFile(ByVal processName) As Boolean
        Try
            Dim processes As Process() = Process.GetProcesses
            For Each running As Process In processes
                If running.ProcessName = processName Then
                    running.Kill()
                    ' Only the first match is ended, even if more processes share the name.
                    Exit For
                End If
            Next
        Catch ex As OutOfMemoryException
            Call writeErrorLog("killProcessFile", ex.ToString())
        Catch ex As Exception
            Call writeErrorLog("killProcessFile", ex.ToString())
        End Try
    End Function
    ''' <summary>
    ''' Creates the PrePrint COM object once through its ProgID and, unless noConnection is True,
    ''' passes it the connection string and the design path.
    ''' </summary>
    Public Function CreatePreprintDll(ByVal noConnection As Boolean) As Boolean
        Try
            If vbGARVENEXDll Is Nothing Then
                vbGARVENEXDll = CreateObject("PrePrint.ClsPrePrinting", "")
                ' The connection call happens only on first creation; later calls leave the object
                ' alone whatever noConnection is.
                If noConnection = False Then
                    ' The extra parentheses pass the connection string as a value, so the
                    ' late-bound method cannot change garvenexCnString.
                    Call vbGARVENEXDll.DBConnectionPrePrint((garvenexCnString), garvenexDesignPath)
                End If
            End If
        Catch ex As OutOfMemoryException
            Call writeErrorLog("CreatePreprintDll", ex.ToString())
        Catch ex As Exception
            Call writeErrorLog("CreatePreprintDll", ex.ToString())
        End Try
    End Function
    Public Sub editorCollectionQuery()
        ' glb_RLE_DeleteQuery is not reset here and is set only for editor type 3; an unknown
        ' product or editor type leaves the other four queries empty.
        glb_RLE_RecordCheckQuery = ""
        glb_RLE_InsertQuery = ""
        glb_RLE_UpdateQuery = ""
        glb_RLE_ViewQuery = ""
        ' Products 1 and 2 share these queries and differ only in which column gives the item
        ' date.
        If glb_RLE_ProductCode = 1 Or glb_RLE_ProductCode = 2 Then
            If glb_RLE_EditorType = 1 Then
                glb_RLE_ViewQuery = "select cast(a.mih_item_code as varchar) as searchItemCode,a.mih_item_name,"
                glb_RLE_ViewQuery &= "isnull(b.muih_unicode_item_name,'') as muih_unicode_item_name,"
                If glb_RLE_ProductCode = 1 Then
                    glb_RLE_ViewQuery &= "convert(varchar(10),a.ts,103) + ' ' +convert(varchar(8),a.ts,114) as timestampdate,"
                ElseIf glb_RLE_ProductCode = 2 Then
                    glb_RLE_ViewQuery &= "convert(varchar(10),a.mih_edit_date,103) + ' ' +convert(varchar(8),a.mih_edit_date,114) as timestampdate,"
                End If
                glb_RLE_ViewQuery &= "a.mih_item_code as primaryKey,isnull(b.muih_item_code,0) as ucItemCode,0 as changed,'' as fontName ,'' as fontId,"
                If glb_RLE_ProductCode = 1 Then
                    glb_RLE_ViewQuery &= "a.ts as createddate"
                ElseIf glb_RLE_ProductCode = 2 Then
                    glb_RLE_ViewQuery &= "a.mih_edit_date as createddate"
                End If
                glb_RLE_ViewQuery &= ",a.mih_item_code,(a.timestamp+0) as timestampId"
                glb_RLE_ViewQuery &= " from med_item_hdr as a "
                glb_RLE_ViewQuery &= "left join med_unicode_item_hdr as b on b.muih_item_code=a.mih_item_code "
                ' A code of zero or less lists all items.
                If glb_ItemCode > 0 Then
                    glb_RLE_ViewQuery &= " where a.mih_item_code=" & glb_ItemCode
                End If
                ' Rows are sorted by descending (a.timestamp+0).
                glb_RLE_ViewQuery &= " order by (a.timestamp+0) desc"
                glb_RLE_InsertQuery = "insert into med_unicode_item_hdr(muih_item_code,muih_med_item_name,muih_unicode_item_name,muih_item_hexa_code,muih_unicode_language) "
                glb_RLE_InsertQuery &= "values('@insertcode','@normalcaption','@regcaption','@hexcode','@langname')"
                glb_RLE_UpdateQuery = "update med_unicode_item_hdr set muih_med_item_name='@normalcaption',"
                glb_RLE_UpdateQuery &= "muih_unicode_item_name='@regcaption',muih_item_hexa_code='@hexcode',"
                glb_RLE_UpdateQuery &= "muih_unicode_language='@langname' where muih_item_code='@primarykey'"
                glb_RLE_RecordCheckQuery = "select muih_item_code from med_unicode_item_hdr where muih_item_code='@primarykey'"
            ElseIf glb_RLE_EditorType = 2 Then
                ' Menu query: '&' is stripped from menu names, and the language filter sits in the
                ' join, so menus without a translation still appear, with empty text and a null
                ' primaryKey.
                glb_RLE_ViewQuery = "select cast(a.rsm_menu_id as varchar) as searchMenuCode,replace(a.rsm_menu_name,'&','') as rsm_menu_name,"
                glb_RLE_ViewQuery &= "isnull(b.rumm_unicode_menu,'') as rumm_unicode_menu,"
                glb_RLE_ViewQuery &= "b.rumm_unicode_identity as primaryKey,isnull(b.rumm_unicode_id,0) as rumm_unicode_id"
                glb_RLE_ViewQuery &= ",0 as changed,"
                glb_RLE_ViewQuery &= "'' as fontName ,'' as fontId,a.rsm_menu_id "
                glb_RLE_ViewQuery &= " from rsm_menu_master as a "
                glb_RLE_ViewQuery &= "left join rsm_unicode_menu_master as b on b.RUMM_UNICODE_ID=a.rsm_menu_id and "
                glb_RLE_ViewQuery &= " b.rumm_unicode_language  ='@languagename' where rsm_menu_sep <> 1 order by rsm_menu_id"
                glb_RLE_InsertQuery = "insert into rsm_unicode_menu_master (rumm_unicode_id,rumm_rsm_menu,rumm_unicode_menu,rumm_unicode_8format,rumm_hexa_code,rumm_unicode_language) "
                glb_RLE_InsertQuery &= "values('@insertcode','@normalcaption','@regcaption','@unicaption8formate','@hexcode','@langname')"
                ' The update also rewrites rumm_unicode_id from '@insertcode'.
                glb_RLE_UpdateQuery = "update rsm_unicode_menu_master set rumm_unicode_id='@insertcode',"
                glb_RLE_UpdateQuery &= "rumm_rsm_menu='@normalcaption',rumm_unicode_menu='@regcaption',"
                glb_RLE_UpdateQuery &= "rumm_unicode_8format='@unicaption8formate',rumm_hexa_code='@hexcode',"
                glb_RLE_UpdateQuery &= "rumm_unicode_language= '@langname' where  rumm_unicode_identity='@primarykey'"
                glb_RLE_RecordCheckQuery = "select rumm_unicode_identity from rsm_unicode_menu_master where rumm_unicode_identity='@primarykey'"
            ElseIf glb_RLE_EditorType = 3 Then
                ' Company query: this is the only editor type that sets a delete query, and its
                ' insert keys on '@primarykey' instead of '@insertcode'.
                glb_RLE_ViewQuery = "select a.mc_id,isnull(a.mc_name,'') as mc_name ,isnull(b.mucm_reg_company_name, '') as mucm_reg_company_name ,a.mc_id as primarykey,b.mucm_company_code ,'' as fontName ,'' as fontId,"
                glb_RLE_ViewQuery &= "(a.timestamp+0) as timestampId, 0 as changed ,a.mc_id from med_company a left join med_unicode_company_mast b on a.mc_id = b.mucm_company_code "
                glb_RLE_ViewQuery &= "order by (a.timestamp+0) desc "
                glb_RLE_InsertQuery = "insert into med_unicode_company_mast(mucm_company_code,mucm_company_name,mucm_reg_company_name,mucm_hex_value,mucm_unicode_language) values"
                glb_RLE_InsertQuery &= "('@primarykey','@normalcaption','@regcaption','@hexcode','@langname')"
                glb_RLE_UpdateQuery = "update med_unicode_company_mast set mucm_reg_company_name='@regcaption',"
                glb_RLE_UpdateQuery &= "mucm_company_name='@normalcaption',mucm_hex_value='@hexcode',"
                glb_RLE_UpdateQuery &= "mucm_unicode_language='@langname' where mucm_company_code='@primarykey'"
                glb_RLE_DeleteQuery = "delete from med_unicode_company_mast where mucm_company_code='@primarykey'"
                glb_RLE_RecordCheckQuery = "select mucm_company_code from med_unicode_company_mast where mucm_company_code='@primarykey'"
            End If
        ElseIf glb_RLE_ProductCode = 3 Then
            ' Product 3 reads items from promas by pcode with CREATEDT as the date, but writes to
            ' the same med_unicode_item_hdr table as products 1 and 2.
            If glb_RLE_EditorType = 1 Then
                glb_RLE_ViewQuery = "select cast(a.pcode as varchar) as searchItemCode,a.name,"
                glb_RLE_ViewQuery &= "isnull(b.muih_unicode_item_name,'') as muih_unicode_item_name,"
                glb_RLE_ViewQuery &= "convert(varchar(10),a.CREATEDT,103) + ' ' +convert(varchar(8),a.CREATEDT,114) as timestampdate,"
                glb_RLE_ViewQuery &= "a.pcode as primaryKey,isnull(b.muih_item_code,0) as ucItemCode,0 as changed,'' as fontName ,'' as fontId,"
                glb_RLE_ViewQuery &= "a.CREATEDT as createddate"
                glb_RLE_ViewQuery &= ",a.pcode,(a.timestamp+0) as timestampId"
                glb_RLE_ViewQuery &= " from promas as a "
                glb_RLE_ViewQuery &= "left join med_unicode_item_hdr as b on b.muih_item_code=a.pcode "
                If glb_ItemCode > 0 Then
                    glb_RLE_ViewQuery &= " where a.pcode=" & glb_ItemCode
                End If
                glb_RLE_ViewQuery &= " order by (a.timestamp+0) desc"
                glb_RLE_InsertQuery = "insert into med_unicode_item_hdr(muih_item_code,muih_med_item_name,muih_unicode_item_name,muih_item_hexa_code,muih_unicode_language) "
                glb_RLE_InsertQuery &= "values('@insertcode','@normalcaption','@regcaption','@hexcode','@langname')"
                glb_RLE_UpdateQuery = "update med_unicode_item_hdr set muih_med_item_name='@normalcaption',"
                glb_RLE_UpdateQuery &= "muih_unicode_item_name='@regcaption',muih_item_hexa_code='@hexcode',"
                glb_RLE_UpdateQuery &= "muih_unicode_language='@langname' where muih_item_code='@primarykey'"
                glb_RLE_RecordCheckQuery = "select muih_item_code from med_unicode_item_hdr where muih_item_code='@primarykey'"
            ElseIf glb_RLE_EditorType = 2 Then
                ' The menu queries are the same as for products 1 and 2.
                glb_RLE_ViewQuery = "select cast(a.rsm_menu_id as varchar) as searchMenuCode,replace(a.rsm_menu_name,'&','') as rsm_menu_name,"
                glb_RLE_ViewQuery &= "isnull(b.rumm_unicode_menu,'') as rumm_unicode_menu,"
                glb_RLE_ViewQuery &= "b.rumm_unicode_identity as primaryKey,isnull(b.rumm_unicode_id,0) as rumm_unicode_id"
                glb_RLE_ViewQuery &= ",0 as changed,"
                glb_RLE_ViewQuery &= "'' as fontName ,'' as fontId,a.rsm_menu_id "
                glb_RLE_ViewQuery &= " from rsm_menu_master as a "
                glb_RLE_ViewQuery &= "left join rsm_unicode_menu_master as b on b.RUMM_UNICODE_ID=a.rsm_menu_id and "
                glb_RLE_ViewQuery &= " b.rumm_unicode_language  ='@languagename' where rsm_menu_sep <> 1 order by rsm_menu_id"
                glb_RLE_InsertQuery = "insert into rsm_unicode_menu_master (rumm_unicode_id,rumm_rsm_menu,rumm_unicode_menu,rumm_unicode_8format,rumm_hexa_code,rumm_unicode_language) "
                glb_RLE_InsertQuery &= "values('@insertcode','@normalcaption','@regcaption','@unicaption8formate','@hexcode','@langname')"
                glb_RLE_UpdateQuery = "update rsm_unicode_menu_master set rumm_unicode_id='@insertcode',"
                glb_RLE_UpdateQuery &= "rumm_rsm_menu='@normalcaption',rumm_unicode_menu='@regcaption',"
                glb_RLE_UpdateQuery &= "rumm_unicode_8format='@unicaption8formate',rumm_hexa_code='@hexcode',"
                glb_RLE_UpdateQuery &= "rumm_unicode_language= '@langname' where  rumm_unicode_identity='@primarykey'"
                glb_RLE_RecordCheckQuery = "select rumm_unicode_identity from rsm_unicode_menu_master where rumm_unicode_identity='@primarykey'"
            ElseIf glb_RLE_EditorType = 3 Then
                ' Companies come from COMPANYMAST keyed by CMPCODE, and no item-code filter
                ' applies.
                glb_RLE_ViewQuery = "select a.CMPCODE,isnull(a.CNAME,'') as CNAME,isnull(b.mucm_reg_company_name,'') as mucm_reg_company_name,a.CMPCODE as primarykey,b.mucm_company_code ,'' as fontName ,'' as fontId, (a.timestamp+0) as timestampId,0 as changed ,a.CMPCODE "
                glb_RLE_ViewQuery &= "from COMPANYMAST a left join med_unicode_company_mast b on a.CMPCODE = b.mucm_company_code order by (a.timestamp+0) desc"
                glb_RLE_InsertQuery = "insert into med_unicode_company_mast(mucm_company_code,mucm_company_name,mucm_reg_company_name,mucm_hex_value,mucm_unicode_language) values"
                glb_RLE_InsertQuery &= "('@primarykey','@normalcaption','@regcaption','@hexcode','@langname')"
                glb_RLE_UpdateQuery = "update med_unicode_company_mast set mucm_reg_company_name='@regcaption',"
                glb_RLE_UpdateQuery &= "mucm_company_name='@normalcaption',mucm_hex_value='@hexcode',"
                glb_RLE_UpdateQuery &= "mucm_unicode_language='@langname' where mucm_company_code='@primarykey'"
                glb_RLE_DeleteQuery = "delete from med_unicode_company_mast where mucm_company_code='@primarykey'"
                glb_RLE_RecordCheckQuery = "select mucm_company_code from med_unicode_company_mast where mucm_company_code='@primarykey'"
            End If
        End If

    End Sub
End Module
