' Lays out one document at a time, either on the VB6-compatible printer object vbPrinter or on a
' preview bitmap drawn through grp. The bitmap is then shown in FrmViewPrint or saved as a PDF. A
' caller runs connectCn first to store the design path, then setPaperSize to pick the mode and
' page size, and optionally setPrintName to choose a printer. It then calls the Write methods and
' newPage, and ends with endDoc or KillDoc. Every drawing method branches on the shared
' TempDocType: in PrePrint mode, text is only queued, and endDoc works out the page count from the
' deepest Y before replaying the queue as Print. A second group of members stores SQL Server
' settings in shared globals, opens glb_RLE_CON and shows the regional-language and customer
' forms. Most failures are written through writeErrorLog or shown in a message box rather than
' rethrown.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
''' <summary>
''' ComClass exposes this class to COM under the three GUID constants declared below, so COM clients
''' depend on those values staying the same.
''' </summary>
<ComClass(ComGARVENEX.ClassId, ComGARVENEX.InterfaceId, ComGARVENEX.EventsId)>
Public Class ComGARVENEX

    ''' <summary>
    ''' The numeric values are what a COM caller passes as tDocType to setPaperSize: 0 sends output
    ''' to vbPrinter, 1 draws into the preview bitmap, and 2 queues text for endDoc to lay out and
    ''' print later.
    ''' </summary>
    Enum DocType
        PrePrint = 2
        Print = 0
        Preview = 1
    End Enum

    ' The associated Program ID is "EvleRex.ComGARVENEX".
    Public Const ClassId As String = "e78f5d87-1666-46c0-8996-c12fb706c310"
    ''' <summary>
    ''' These two GUIDs and ClassId are read by the ComClass attribute, and together they fix the
    ''' interface and event identity seen by COM clients.
    ''' </summary>
    Public Const InterfaceId As String = "d845bcbc-02b2-4101-96f3-fcc30124663d"
    Public Const EventsId As String = "33448c6a-abaf-4d9e-8aba-2c58e87302a1"

    '------------------------ - ----------------------------
    'connectCn
    'Purpose: Used to store conection string and design path
    'Input args:
    '           cnString: Connection String to database
    '          designPath:application instance path
    'Return value: boolian,return true if connection string and design path is stored successfully
    '------------------------ - ----------------------------
    Public Function connectCn(ByVal cnString As String, ByVal designPath As String) As Boolean

        ' Only module-level fields are set here, and setPaperSize, deleteAllTempFiles and the PDF
        ' path read them later. The function returns True only if both helper calls finish without
        ' throwing. On an exception it logs and returns the Boolean default, False.
        Try
            garvenexCnString = cnString
            garvenexDesignPath = designPath
            ' Both log helpers also run again inside setPaperSize, so each new document as well as
            ' each connection triggers them.
            deleteLogFile()
            deleteTimeLogFile()
            connectCn = True
        Catch ex As Exception
            writeErrorLog("connectCn", ex.ToString)
        End Try

    End Function
    '------------------------ - ----------------------------
    'setPaperSize
    'Purpose: used to set the paper size
    'Input args:
    '           profileSeqNo: profileSeqNo 
    '          profileId :ProfileId to open the CR object
    '          profileType:that we need to print 
    '          profileName:that we need to print 
    '          tDocType:Type of document that we need to print (print or preview or prePrint)
    '          Width :paper width
    '          Height : paper height 
    'Return value: boolian,return true if paper succesfully set
    '------------------------ - ----------------------------
    Public Function setPaperSize(ByVal profileSeqNo As String, ByVal profileId As Long, ByVal profileType As String, ByVal profileName As String, ByVal tDocType As DocType, ByVal Width As Single, ByVal Height As Single, ByVal convertToPdf As Integer, ByVal orientation As Integer, ByVal createTimeLogFile As Integer, ByVal offLineSystem As Integer) As Boolean

        ' This call starts a document. It stores the profile values and flags in module fields,
        ' builds a fresh FrmViewPrint and then sizes the page for the chosen mode. In Preview the
        ' size is (Width + 2) * pixelSize and (Height + 2) * pixelSize, so with Width 210 the page
        ' width becomes 212 times pixelSize. In Print and PrePrint the sizes are stored unchanged.
        ' Any exception is logged and the function returns False.
        Try
            Dim barcodeImageDirectory As String
            barcodeImageDirectory = garvenexDesignPath + "\garvenexBarcodeImage"
            ' This depends on garvenexDesignPath, which connectCn sets, so connectCn must run first.
            ' Every gif in that folder is deleted at the start of each document.
            deleteAllTempFiles(barcodeImageDirectory, "gif")
            ' PageIndex is shared module state, and it is reset here so that the new document
            ' starts its page count from zero.
            PageIndex = 0

            ' TempDocType is the mode that every later Write, newPage and endDoc call branches on.
            ' The PDF check below may still change it before the call returns.
            TempDocType = tDocType
            garvenexProfileId = profileId
            garvenexProfileSeqNo = profileSeqNo
            garvenexProfileType = profileType
            garvenexProfileName = profileName
            garvenexConvertToPdf = convertToPdf


            garvenexOpenPdfFile = False
            garvenexOrientation = orientation
            garvenexCreateTimeLogFile = createTimeLogFile
            garvenexOffLineSystem = offLineSystem
            ' Each document gets a new FrmViewPrint instance, and endDoc later calls SetFirstPage
            ' and ShowDialog on that same instance.
            pic = New FrmViewPrint
            ' An "S" entry is written to the time log here, and each exit path below writes the
            ' matching "E" entry, including both catch blocks.
            timeAnalysisFunction("setPaperSize", "S")

            ' A PDF is always rendered through the preview bitmap. A Print request is changed to
            ' Preview. For any other type, garvenexOpenPdfFile is set instead.
            If garvenexConvertToPdf = 1 Then
                If TempDocType = DocType.Print Then
                    TempDocType = DocType.Preview
                Else
                    garvenexOpenPdfFile = True
                End If
            End If
            ' The log helpers run after garvenexCreateTimeLogFile has been stored for the new
            ' document.
            deleteLogFile()
            deleteTimeLogFile()


            ' Preview also covers a Print request that was turned into Preview for PDF output. The
            ' return value then comes from CreateBitMapImage, so False here means the bitmap step
            ' failed.
            If (TempDocType = DocType.Preview) Then
                PageWidth = (Width + 2) * pixelSize
                PageHeight = (Height + 2) * pixelSize

                ' The page list on the form is cleared before the first page is created, so pages
                ' from an earlier document on the form are not reused.
                pic.ClearPageIndex()
                pic.CreateNewPage()
                timeAnalysisFunction("setPaperSize", "E")
                setPaperSize = CreateBitMapImage()
            Else

                ' Print and PrePrint keep Width and Height as the caller gave them. setPrintName
                ' uses PageHeight for receipt printing, and WriteWaterMark uses both values as
                ' page bounds.
                PageWidth = Width
                PageHeight = Height
                timeAnalysisFunction("setPaperSize", "E")

                ' Neither the printer nor the bitmap is touched in this branch. True only means
                ' that the values were stored.
                setPaperSize = True
            End If

        Catch Oom As System.OutOfMemoryException
            ' An out-of-memory failure, for example while creating a large bitmap, is logged under
            ' its own catch. The function then returns False.
            timeAnalysisFunction("setPaperSize", "E")
            writeErrorLog("setPaperSize", Oom.ToString)

        Catch ex As Exception
            timeAnalysisFunction("setPaperSize", "E")
            writeErrorLog("setPaperSize", ex.ToString)
        End Try

    End Function


    '------------------------ - ----------------------------
    'newPage
    'Purpose: create a new page in the preview or print mode from current page
    ' called from rpos for the new page if the acrow is 57
    'Input args:
    '          Nothing
    'Return value: boolian, shows if new page created
    '------------------------ - ----------------------------
    Public Function newPage() As Boolean

        ' In Print mode this asks vbPrinter for a new sheet. Every other mode, including PrePrint,
        ' adds a page to the preview form instead.
        timeAnalysisFunction("newPage", "S")

        Try
            If TempDocType = DocType.Print Then
                vbPrinter.NewPage()


            Else
                ' used for reciept printing ... if the page not able to fir this value will be use to create new page by the calling function
                pic.CreateNewPage()


            End If

        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("newPage", "E")
            writeErrorLog("newPage", Oom.ToString)
        Catch Soe As System.StackOverflowException
            timeAnalysisFunction("newPage", "E")
            writeErrorLog("newPage", Soe.ToString)
        Catch ex As Exception
            timeAnalysisFunction("newPage", "E")
            writeErrorLog("newPage", ex.ToString)
        End Try

    End Function

    '------------------------ - ----------------------------
    'setPrintName
    'Purpose: used to set the printer name
    'Input args:
    '          garvenexPrinter:Printer name
    'Return value: boolian,return true if printer is set
    '------------------------ - ----------------------------
    Public Function setPrintName(ByVal garvenexPrinter As String, Optional ByVal forRecieptPrint As Integer = 0) As Boolean
        ' This selects the output printer by device name and prepares it for the current document.
        ' setPaperSize must already have run, because receipt mode reads PageHeight. It returns
        ' True on success and False after logging any exception.
        timeAnalysisFunction("setPrintName", "S")
        'Selecting the printer from the printer list
        Try
            Dim selectPrinter As Boolean
            Dim prntCntr As Int32
            selectPrinter = True
            ' The printer list is skipped when the current vbPrinter already has this name,
            ' compared without regard to case. For example, "Office-1" matches "office-1".
            If Not (vbPrinter Is Nothing) Then
                If vbPrinter.DeviceName.ToLower = garvenexPrinter.ToLower Then
                    selectPrinter = False
                End If
            End If
            If selectPrinter = True Then
                ' If no installed printer matches, vbPrinter keeps its previous value. If that
                ' value is Nothing, the next access below throws, and the function logs the error
                ' and returns False.
                For prntCntr = 0 To Printers.Count - 1
                    If Printers.Item(prntCntr).DeviceName = garvenexPrinter Then
                        vbPrinter = Printers.Item(prntCntr)
                        Exit For
                    End If
                Next
            End If
            ' In dot-matrix mode, LastY and idxInc are reset. These are the PrePrint counters that
            ' WriteText fills and endDoc reads. In any other mode, the printer scale is set to
            ' millimetres so that later coordinates are taken as millimetres.
            If (DotmatrixEnabled = 1) Then
                LastY = 0
                idxInc = 0
            Else
                vbPrinter.ScaleMode = ScaleModeConstants.vbMillimeters
            End If
            ' this condition added for dot matrix for continous printing 
            If (forRecieptPrint = 1) Then
                vbPrinter.Height = PageHeight
            End If

            setPrintName = True
        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("setPrintName", "E")
            writeErrorLog("setPrintName", Oom.ToString)
            setPrintName = False
        Catch Soe As System.StackOverflowException
            timeAnalysisFunction("setPrintName", "E")
            writeErrorLog("setPrintName", Soe.ToString)
            setPrintName = False
        Catch ex As Exception
            timeAnalysisFunction("setPrintName", "E")
            writeErrorLog("setPrintName", ex.ToString)
            setPrintName = False
        End Try

    End Function
    '------------------------ - ----------------------------
    'WriteWaterMark
    'Purpose: used to display the WaterMark
    'Input args:
    '           perSheetColumn: No of column should be display in the one page
    '           columnPosition:position of the watermark
    '           inCenter: water Mark printed in center of the paper
    '           printContent: Content that we need to print
    '          Fontname:fontname for printing
    '          fontSize:fontSize to print
    '          foreColor:forecolor to print
    '          fontBold:fontBold to print
    '          fontUnderLine:fontUnderline to print
    '          fontItalic:fontitalic to print
    'Return value: boolian, shows if watermark created
    '------------------------ - ----------------------------

    Public Function WriteWaterMark(ByVal perSheetColumn As Integer, ByVal columnPosition As Integer, ByVal inCenter As Boolean, ByVal printContent As String, ByVal fontName As String, ByVal fontSize As Integer, ByVal foreColor As String, ByVal fontBold As Integer, ByVal fontUnderLine As Integer, ByVal fontItalic As Integer, ByVal fontStrikethru As Integer) As Boolean
        ' The watermark text is drawn in one of two layouts: one centred copy per column when
        ' inCenter is True, or a grid of copies across the page. Print measures and writes through
        ' vbPrinter in its current scale units. Preview measures with grp.MeasureString and lays
        ' the copies out against the bitmap size divided by pixelSize. In PrePrint mode nothing is
        ' drawn.
        timeAnalysisFunction("WriteWaterMark", "S")
        Try

            Dim j As Integer
            Dim pageX As Integer
            Dim pageY As Integer
            Dim ij As Integer
            Dim jj As Integer
            Dim i As Integer
            Dim rowNo As Integer
            Dim printContentWidth As Single
            Dim printContentHeight As Single
            Dim colPageWidth As Single
            Dim colPageHeight As Single

            Dim fntNew As Drawing.Font
            Dim strNew As StringFormat
            Dim foreColorNew As Color
            Dim sizePrintContent As SizeF
            If TempDocType = DocType.Print Then

                ' All four font flags are cleared before the requested ones are set again, because
                ' vbPrinter keeps its font settings from one call to the next.
                vbPrinter.FontName = fontName
                vbPrinter.FontSize = fontSize
                vbPrinter.FontBold = False
                vbPrinter.FontUnderline = False
                vbPrinter.FontItalic = False
                vbPrinter.FontStrikethru = False

                If fontBold = 1 Then
                    vbPrinter.FontBold = True
                End If
                If fontUnderLine = 1 Then
                    vbPrinter.FontUnderline = True
                End If
                If fontItalic = 1 Then
                    vbPrinter.FontItalic = True
                End If
                If fontStrikethru = 1 Then
                    vbPrinter.FontStrikethru = True
                End If

                printContentWidth = vbPrinter.TextWidth(printContent)
                printContentHeight = vbPrinter.TextHeight(printContent)
                ' pageY is an Integer, so the Single quotient is rounded on assignment. For
                ' example, a PageHeight of 297 with a text height of 10 gives 29.7, which is
                ' stored as 30 rows.
                pageY = PageHeight / printContentHeight
                ' One unit is added to the text width before dividing. For example, a PageWidth of
                ' 210 with a text width of 40 gives 210 / 41 = 5.12, so 5 copies fit per row.
                pageX = PageWidth / (printContentWidth + 1)
                j = 0
                jj = 0

                ' columnPosition 1 splits the width into perSheetColumn columns side by side, and
                ' columnPosition 2 splits the height into bands. With any other value the full
                ' page is kept, and every copy lands on the same spot.
                If inCenter = True Then
                    colPageWidth = PageWidth
                    colPageHeight = PageHeight
                    If columnPosition = 1 Then
                        colPageWidth = colPageWidth / perSheetColumn
                    ElseIf columnPosition = 2 Then
                        colPageHeight = colPageHeight / perSheetColumn
                    End If
                    ' j and jj are Integers, so the centred offsets are rounded. For example, a
                    ' colPageWidth of 105 with a text width of 40 gives 32.5, which is stored as
                    ' 32. The vertical offset puts the text one text height above the middle of
                    ' the column.
                    j = (colPageWidth - printContentWidth) / 2
                    jj = (colPageHeight / 2) - printContentHeight

                    ' After the first copy, each later copy is shifted by one column width (or
                    ' band height) from the previous one. With columns 105 wide and j 32, the
                    ' copies sit at X 32, then 137.
                    For ij = 1 To perSheetColumn
                        If ij > 1 Then
                            If columnPosition = 1 Then
                                j = colPageWidth + j
                            ElseIf columnPosition = 2 Then
                                jj = colPageHeight + jj
                            End If

                        End If
                        vbPrinter.CurrentX = j
                        vbPrinter.CurrentY = jj
                        vbPrinter.Print(printContent)

                    Next

                Else
                    ' Rows advance by one text height. After each row, X returns to
                    ' vbPrinter.ScaleLeft so that the next row starts at the printer's left edge.
                    For rowNo = 1 To Int(pageY)
                        For i = 1 To Int(pageX)
                            vbPrinter.CurrentX = j
                            vbPrinter.CurrentY = jj
                            vbPrinter.Print(printContent)

                            j = j + printContentWidth
                        Next
                        j = vbPrinter.ScaleLeft
                        jj = jj + printContentHeight
                    Next
                End If

            ElseIf TempDocType = DocType.Preview Then
                ' The style is picked by testing combinations of flag values in order. The first
                ' condition that holds wins, and Regular is used when no flag equals 1.
                Dim textStyle As FontStyle
                textStyle = Nothing
                strNew = New StringFormat
                foreColorNew = getColorCode(foreColor)
                strNew.Alignment = StringAlignment.Near
                If fontBold = 1 And fontUnderLine = 1 And fontItalic = 1 And fontStrikethru = 1 Then
                    textStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 1 And fontUnderLine = 1 And fontItalic = 1 And fontStrikethru = 0 Then
                    textStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline
                ElseIf fontBold = 1 And fontUnderLine = 0 And fontItalic = 1 And fontStrikethru = 1 Then
                    textStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Strikeout
                ElseIf fontBold = 1 And fontUnderLine = 0 And fontItalic = 0 And fontStrikethru = 1 Then
                    textStyle = FontStyle.Bold Or FontStyle.Strikeout
                ElseIf fontBold = 0 And fontUnderLine = 1 And fontItalic = 1 And fontStrikethru = 1 Then
                    textStyle = FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 0 And fontUnderLine = 1 And fontItalic = 1 And fontStrikethru = 0 Then
                    textStyle = FontStyle.Italic Or FontStyle.Underline
                ElseIf fontBold = 0 And fontUnderLine = 0 And fontItalic = 1 And fontStrikethru = 1 Then
                    textStyle = FontStyle.Italic Or FontStyle.Strikeout
                ElseIf fontBold = 0 And fontUnderLine = 1 And fontItalic = 0 And fontStrikethru = 1 Then
                    textStyle = FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 1 Then
                    textStyle = FontStyle.Bold
                ElseIf fontItalic = 1 Then
                    textStyle = FontStyle.Italic
                ElseIf fontUnderLine = 1 Then
                    textStyle = FontStyle.Underline
                ElseIf fontStrikethru = 1 Then
                    textStyle = FontStyle.Strikeout
                Else
                    textStyle = FontStyle.Regular
                End If
                ' A new Font is built on every call from the given name, size and chosen style.
                fntNew = New Drawing.Font(fontName, fontSize, textStyle)

                sizePrintContent = grp.MeasureString(printContent, fntNew)

                printContentHeight = sizePrintContent.Height
                printContentWidth = sizePrintContent.Width

                ' The bitmap height is divided by pixelSize and then by the measured text height
                ' to get the number of rows. Storing the result in an Integer rounds it.
                pageY = bmap.Size.Height / pixelSize / printContentHeight
                ' In this branch, 1 is added to the column count after dividing. For example, a
                ' width of 212 after scaling with a text width of 50 gives 212 / 50 + 1 = 5.24,
                ' which is stored as 5.
                pageX = bmap.Size.Width / pixelSize / printContentWidth + 1
                j = 0
                jj = 0
                ' The centred layout follows the same column and band rules as the Print branch,
                ' but it uses the bitmap size divided by pixelSize in place of PageWidth and
                ' PageHeight.
                If inCenter = True Then
                    colPageWidth = bmap.Size.Width / pixelSize
                    colPageHeight = bmap.Size.Height / pixelSize
                    If columnPosition = 1 Then
                        colPageWidth = colPageWidth / perSheetColumn
                    ElseIf columnPosition = 2 Then
                        colPageHeight = colPageHeight / perSheetColumn
                    End If
                    j = (colPageWidth - printContentWidth) / 2
                    jj = (colPageHeight / 2) - printContentHeight
                    For ij = 1 To perSheetColumn
                        If ij > 1 Then
                            If columnPosition = 1 Then
                                j = colPageWidth + j
                            ElseIf columnPosition = 2 Then
                                jj = colPageHeight + jj
                            End If
                        End If
                        ' Each copy is drawn with a new SolidBrush made from the colour that
                        ' getColorCode returned.
                        grp.DrawString(printContent, fntNew, New SolidBrush(foreColorNew), j, jj, strNew)
                    Next

                Else

                    For rowNo = 1 To Int(pageY)
                        For i = 1 To Int(pageX)
                            grp.DrawString(printContent, fntNew, New SolidBrush(foreColorNew), j, jj, strNew)
                            j = j + printContentWidth
                        Next
                        ' In Preview, each row restarts at X 0, while the Print branch restarts at
                        ' ScaleLeft.
                        j = 0
                        jj = jj + printContentHeight
                    Next
                End If
            End If
            timeAnalysisFunction("WriteWaterMark", "E")
        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("WriteWaterMark", "E")
            writeErrorLog("WriteWaterMark", Oom.ToString)
        Catch Soe As System.StackOverflowException
            timeAnalysisFunction("WriteWaterMark", "E")
            writeErrorLog("WritWaterMark", Soe.ToString)
        Catch ex As Exception
            timeAnalysisFunction("WriteWaterMark", "E")
            writeErrorLog("WritWaterMark", ex.ToString)
        End Try

    End Function

    '------------------------ - ----------------------------
    'WriteBoxHLineVLine
    'Purpose: used to Draw the Vertical Line & Horizontal line & Box depending up the shape type property
    'Input args:
    '           CurrentX: X co-ordinate of the Image
    '           CurrentY: Y co-ordinate of the Image
    '           BHVWidth: width of the Box & Horizontal line
    '           BHVHeight: height of the Box & vertical line and
    '           borderColor:Color of the border
    '           fillColor: Fill color of the max
    '           fillStyle:style of fill
    '          borderWidth:width of the border
    '          shapeType:type of shape 1:Rectangle 2:vertical line 3:Horizontal line
    'Return value: boolian, shows if Boxes & lines created
    '------------------------ - ----------------------------
    Public Function WriteBoxHLineVLine(ByVal CurrentX As Single, ByVal CurrentY As Single, ByVal BHVWidth As Single, ByVal BHVHeight As Single, ByVal borderColor As String, ByVal fillColor As String, ByVal fillStyle As Integer, ByVal borderWidth As Integer, ByVal shapeType As Integer) As Boolean
        ' This draws a rectangle, a vertical line or a horizontal line, chosen by shapeType 1, 2
        ' or 3. Any other shapeType value draws nothing. Colour strings are turned into Color
        ' values through getColorCode, and the ARGB integer of the border colour is what vbPrinter
        ' receives.
        timeAnalysisFunction("WriteBoxHLineVLine", "S")
        Try
            Dim fdColCode As Color
            Dim boColor As Color
            Dim bdColCode As Integer

            fdColCode = getColorCode(fillColor)
            boColor = getColorCode(borderColor)
            bdColCode = boColor.ToArgb

            If TempDocType = DocType.Print Then
                ' A box's BHVWidth and BHVHeight are its width and height in both modes; Line takes
                ' the far corner.
                If shapeType = 1 Then 'If rectangle type is 1 then code inside the if block will be executed
                    ' FillColor, FillStyle and DrawWidth are set only for rectangles, and they
                    ' stay on vbPrinter for any later drawing calls.
                    vbPrinter.FillColor = fillColor
                    vbPrinter.FillStyle = fillStyle
                    vbPrinter.DrawWidth = borderWidth
                    vbPrinter.Line(CurrentX, CurrentY, CurrentX + BHVWidth, CurrentY + BHVHeight, bdColCode, True, False)
                ElseIf shapeType = 2 Then 'If rectangle type is 2 then code inside the if block will be executed
                    ' For a vertical line, BHVHeight is used as the absolute end Y, not as a
                    ' length. For example, CurrentY 20 with BHVHeight 80 draws from Y 20 to Y 80.
                    ' The horizontal line below uses BHVWidth as its end X in the same way.
                    vbPrinter.Line(CurrentX, CurrentY, CurrentX, BHVHeight, bdColCode)
                ElseIf shapeType = 3 Then 'If rectangle type is 3 then code inside the if block will be executed
                    vbPrinter.Line(CurrentX, CurrentY, BHVWidth, CurrentY, bdColCode)
                End If
            ElseIf TempDocType = DocType.Preview Then
                ' The preview pen is one third of borderWidth. For example, a borderWidth of 3
                ' gives a 1.0 pen, and a borderWidth of 1 gives 0.333.
                Dim penVal As New Pen(boColor, borderWidth / 3)
                If shapeType = 1 Then 'If rectangle type is 1 then code inside the if block will be executed
                    ' Unlike the printer's corner-based Line, DrawRectangle takes a position plus
                    ' a width and height.
                    grp.DrawRectangle(penVal, CurrentX, CurrentY, BHVWidth, BHVHeight)
                ElseIf shapeType = 2 Then 'If rectangle type is 2 then code inside the if block will be executed
                    grp.DrawLine(penVal, CurrentX, CurrentY, CurrentX, BHVHeight)
                ElseIf shapeType = 3 Then 'If rectangle type is 3 then code inside the if block will be executed
                    grp.DrawLine(penVal, CurrentX, CurrentY, BHVWidth, CurrentY)
                End If
            End If
        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("WriteBoxHLineVLine", "E")
            writeErrorLog("WriteBoxHLineVLine", Oom.ToString)
        Catch Soe As System.StackOverflowException
            timeAnalysisFunction("WriteBoxHLineVLine", "E")
            writeErrorLog("WritBoxHLineVLine", Soe.ToString)
        Catch ex As Exception
            timeAnalysisFunction("WriteBoxHLineVLine", "E")
            writeErrorLog("WritBoxHLineVLine", ex.ToString)
        End Try

    End Function

    '------------------------ - ----------------------------
    'WriteImage
    'Purpose: used to display the Image
    'Input args:
    '           imagePath: Image location we need to display
    '           CurrentX: X co-ordinate of the Image
    '           CurrentY: Y co-ordinate of the Image
    '           ImgWidth: width of the Image
    '          ImgHeight:height of the Image
    'Return value: boolian, shows if image written
    '------------------------ - ----------------------------
    Public Function WriteImage(ByVal imagePath As String, ByVal CurrentX As Single, ByVal CurrentY As Single, ByVal ImgWidth As Single, ByVal ImgHeight As Single) As Boolean
        ' The image file is loaded fresh on each call and drawn at the given position and size. A
        ' missing file draws nothing and is not logged. In PrePrint mode the image is loaded and
        ' released without being drawn.
        timeAnalysisFunction("WriteImage", "S")
        Try
            If File.Exists(imagePath) Then
                Dim img As System.Drawing.Image
                img = Drawing.Image.FromFile(imagePath)
                If TempDocType = DocType.Print Then
                    vbPrinter.PaintPicture(img, CurrentX, CurrentY, ImgWidth, ImgHeight)
                ElseIf TempDocType = DocType.Preview Then
                    ' Each Single is rounded to an Integer for the Rectangle. For example, 10.5
                    ' becomes 10 and 10.6 becomes 11.
                    grp.DrawImage(img, New Rectangle(CInt(CurrentX), CInt(CurrentY), CInt(ImgWidth), CInt(ImgHeight)))
                End If
                ' Image.FromFile keeps the file open until the image is disposed, so disposing it
                ' here releases the file right after drawing.
                img.Dispose()
                img = Nothing
            End If
            timeAnalysisFunction("WriteImage", "E")
        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("WriteImage", "E")
            writeErrorLog("WriteImage", Oom.ToString)
        Catch Soe As System.StackOverflowException
            timeAnalysisFunction("WriteImage", "E")
            writeErrorLog("WritImage", Soe.ToString)
        Catch ex As Exception
            timeAnalysisFunction("WriteImage", "E")
            writeErrorLog("WritImage", ex.ToString)
        End Try

    End Function
    '------------------------ - ----------------------------
    'WriteWordRotateImage
    'Purpose: used to display the Image
    'Input args:
    '           imagePath: Image location we need to display
    '           CurrentX: X co-ordinate of the Image
    '           CurrentY: Y co-ordinate of the Image
    '           ImgWidth: width of the Image
    '          ImgHeight:height of the Image
    'Return value: boolian, shows if image written
    '------------------------ - ----------------------------
    Public Function WriteWordRotateImage(ByVal imagePath As String, ByVal CurrentX As Single, ByVal CurrentY As Single, ByVal ImgWidth As Single, ByVal ImgHeight As Single) As Boolean
        ' This has the same body as WriteImage: the same existence check, loading, per-mode
        ' placement and sizing, and disposal. Only the timing and error-log labels differ.
        timeAnalysisFunction("WriteWordRotateImage", "S")
        Try
            If File.Exists(imagePath) Then
                Dim img As System.Drawing.Image
                img = Drawing.Image.FromFile(imagePath)
                If TempDocType = DocType.Print Then
                    vbPrinter.PaintPicture(img, CurrentX, CurrentY, ImgWidth, ImgHeight)
                ElseIf TempDocType = DocType.Preview Then
                    grp.DrawImage(img, New Rectangle(CInt(CurrentX), CInt(CurrentY), CInt(ImgWidth), CInt(ImgHeight)))
                End If
                img.Dispose()
                img = Nothing
            End If
            timeAnalysisFunction("WriteWordRotateImage", "E")
        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("WriteWordRotateImage", "E")
            writeErrorLog("WriteWordRotateImage", Oom.ToString)
        Catch Soe As System.StackOverflowException
            timeAnalysisFunction("WriteWordRotateImage", "E")
            writeErrorLog("WriteWordRotateImage", Soe.ToString)
        Catch ex As Exception
            timeAnalysisFunction("WriteWordRotateImage", "E")
            writeErrorLog("WriteWordRotateImage", ex.ToString)
        End Try


    End Function

    '------------------------ - ----------------------------
    'WriteText
    'Purpose: used to display the normal Text
    'Input args:
    '           printContent: Content that we need to print
    '          Fontname:fontname for printing
    '          fontSize:fontSize to print
    '          foreColor:forecolor to print
    '           CurrentX: X co-ordinate of the text
    '           CY: Y co-ordinate of the text
    '          fontBold:fontBold to print
    '          fontUnderLine:fontUnderline to print
    '          fontItalic:fontitalic to print
    'Return value: boolian, shows if text data written
    '------------------------ - ----------------------------
    Public Function WriteText(ByVal printContent As String, fontName As String, fontSize As Integer, foreColor As String, ByVal CurrentX As Single, ByVal CY As Single, ByVal fontBold As Integer, ByVal fontUnderLine As Integer, ByVal fontItalic As Integer, ByVal fontStrikethru As Integer) As Boolean
        ' In PrePrint mode the text is recorded for later. A PrintIndex tagged "T" and a TextCol
        ' share the current idxInc value, and endDoc matches them up when it replays the text.
        ' Print writes directly to vbPrinter, and in dot-matrix mode it converts coordinates and
        ' feeds pages itself. Preview draws into grp. Any exception is logged instead of thrown.
        timeAnalysisFunction("WriteText", "S")
        Try
            Dim printIdxs As PrintIndex

            If TempDocType = DocType.PrePrint Then
                printIdxs = New PrintIndex()
                ' indxList keeps the order in which calls arrived, and that order is the order in
                ' which endDoc replays the text.
                printIdxs.index = idxInc
                printIdxs.Type = "T"
                indxList.Add(printIdxs)
                ' LastY keeps the largest Y seen so far. endDoc derives the total content height
                ' and the page count from it.
                If LastY < CY Then LastY = CY

                Dim textCols As TextCol = New TextCol
                textCols.printContent = printContent
                textCols.CurrentX = CurrentX
                textCols.CY = CY
                textCols.fontBold = fontBold
                textCols.fontItalic = fontItalic
                textCols.fontName = fontName
                textCols.fontSize = fontSize
                textCols.fontStrikethru = fontStrikethru
                textCols.fontUnderLine = fontUnderLine
                textCols.foreColor = foreColor
                textCols.Idx = idxInc
                textCollectionList.Add(textCols)
                ' idxInc keeps rising for each queued text. setPrintName resets it to 0 when
                ' DotmatrixEnabled is 1.
                idxInc = idxInc + 1
            ElseIf TempDocType = DocType.Print Then
                Dim tmpY As Single
                ' The font flags are cleared and then set again, because vbPrinter keeps the font
                ' from the previous call.
                vbPrinter.FontName = fontName
                vbPrinter.FontSize = fontSize
                vbPrinter.FontBold = False
                vbPrinter.FontUnderline = False
                vbPrinter.FontItalic = False
                vbPrinter.FontStrikethru = False
                If fontBold = 1 Then
                    vbPrinter.FontBold = True
                End If
                If fontUnderLine = 1 Then
                    vbPrinter.FontUnderline = True
                End If
                If fontItalic = 1 Then
                    vbPrinter.FontItalic = True
                End If
                If fontStrikethru = 1 Then
                    vbPrinter.FontStrikethru = True
                End If
                If DotmatrixEnabled = 1 Then
                    ' For example, with CY 300, runningPageCnt 0 and printPageHeight 16238: tmpY =
                    ' 17010, which is over one page. The printer feeds a new page and the text is
                    ' printed at the top, Y 0. A single call advances at most one page.
                    tmpY = (CY * 56.7) - (runningPageCnt * printPageHeight)
                    ' Only a value strictly greater than printPageHeight starts a new page. A Y
                    ' exactly equal to the page height stays on the current page.
                    If (tmpY > printPageHeight) Then

                        vbPrinter.NewPage()
                        runningPageCnt = runningPageCnt + 1
                        ' When the last page of a multi-page job is reached, the printer height is
                        ' cut to that page's entry in pageList. runningPageCnt, the pages already
                        ' fed, is the zero-based index of the current page, as in pageList.
                        If noofpage = runningPageCnt + 1 And noofpage <> 1 Then
                            vbPrinter.Height = pageList.Item(runningPageCnt).height
                        End If
                        tmpY = 0
                    End If
                    vbPrinter.CurrentY = tmpY
                    ' X is multiplied by 56.692913. For example, CurrentX 10 becomes 566.93.
                    vbPrinter.CurrentX = CurrentX * 56.692913
                Else
                    ' Outside dot-matrix mode the coordinates pass through unchanged, in the
                    ' millimetre scale that setPrintName set.
                    vbPrinter.CurrentX = CurrentX
                    vbPrinter.CurrentY = CY
                End If

                ' The printer takes the foreColor string as given, while the Preview branch below
                ' converts it through getColorCode.
                vbPrinter.ForeColor = foreColor
                vbPrinter.Print(printContent)
            ElseIf TempDocType = DocType.Preview Then
                Dim foreColorNew As Color
                foreColorNew = getColorCode(foreColor)
                ' fontAlg, fontStyle and fontSetting are shared fields. They are overwritten here
                ' on every call, and writeBarcode and WriteText_Regional_Language_Field also
                ' change them.
                fontAlg.Alignment = StringAlignment.Near
                ' Each of the 16 on/off combinations of the four flags has its own branch.
                ' Combinations with more flags are tested first, so for 0 or 1 inputs the exact
                ' style is always reached.
                If fontBold = 1 And fontUnderLine = 1 And fontItalic = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 1 And fontUnderLine = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 1 And fontItalic = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Strikeout
                ElseIf fontItalic = 1 And fontUnderLine = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Strikeout
                ElseIf fontStrikethru = 1 And fontItalic = 1 Then
                    fontStyle = FontStyle.Italic Or FontStyle.Strikeout
                ElseIf fontUnderLine = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 1 And fontUnderLine = 1 And fontItalic = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline
                ElseIf fontBold = 1 And fontUnderLine = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Underline
                ElseIf fontBold = 1 And fontItalic = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Italic
                ElseIf fontUnderLine = 1 And fontItalic = 1 Then
                    fontStyle = FontStyle.Italic Or FontStyle.Underline
                ElseIf fontBold = 1 Then
                    fontStyle = FontStyle.Bold
                ElseIf fontItalic = 1 Then
                    fontStyle = FontStyle.Italic
                ElseIf fontUnderLine = 1 Then
                    fontStyle = FontStyle.Underline
                ElseIf fontStrikethru = 1 Then
                    fontStyle = FontStyle.Strikeout
                Else
                    fontStyle = FontStyle.Regular
                End If
                fontSetting = New System.Drawing.Font(fontName, fontSize, fontStyle)
                ' In dot-matrix mode a Point is used, which holds Integers, so CurrentX and CY are
                ' rounded to whole pixels. For example, 12.6 becomes 13. The other path keeps
                ' Single precision.
                If DotmatrixEnabled = 1 Then
                    Dim tmpLoc As Point
                    tmpLoc = New Point(CurrentX, CY)
                    grp.DrawString(printContent, fontSetting, New SolidBrush(foreColorNew), tmpLoc, fontAlg)
                Else
                    grp.DrawString(printContent, fontSetting, New SolidBrush(foreColorNew), CurrentX, CY, fontAlg)
                End If
            End If

            timeAnalysisFunction("WriteText", "E")
        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("WriteText", "E")
            writeErrorLog("WriteText", Oom.ToString)
        Catch Soe As System.StackOverflowException
            timeAnalysisFunction("WriteText", "E")
            writeErrorLog("WritText", Soe.ToString)
        Catch ex As Exception
            timeAnalysisFunction("WriteText", "E")
            writeErrorLog("WritText", ex.ToString)
        End Try

    End Function
    '------------------------ - ----------------------------
    'endDoc
    'Purpose: used to End the Document
    'Input args: nothing
    'Return value: boolian, shows the document end
    '------------------------ - ----------------------------
    Public Function endDoc() As Boolean

        ' The document is finished according to its mode. The Finally block empties the PrePrint
        ' queues and pageList whether the branch succeeds or throws, so the next document starts
        ' with empty lists.
        timeAnalysisFunction("endDoc", "S")
        Try
            Dim fullPages As Integer
            Dim contentHeight As Double
            Dim idxPrct As Single
            Dim i As Integer

            ' killProcessFile is called with "AlreLinStopWatch" at the start of every endDoc,
            ' before any mode branch.
            killProcessFile("AlreLinStopWatch")

            If TempDocType = DocType.PrePrint Then
                ' noofpage is shared with WriteText, which compares it against runningPageCnt to
                ' find the last page during the replay below.
                noofpage = 0
                ' The 5 is added to the deepest Y before scaling. With LastY 100 this gives contentHeight
                ' = 105 * 56.692 = 5952.66, in the same units as vbPrinter.Height.
                contentHeight = (LastY + 5) * 56.692
                ' The printer height less 600 becomes the full-page height. WriteText's dot-matrix
                ' paging uses it to decide when to call NewPage. For example, a height of 16838
                ' gives printPageHeight 16238.
                orgPrinterHeight = vbPrinter.Height - 600
                printPageHeight = orgPrinterHeight
                ' idxPrct is the content height measured in full pages.
                idxPrct = contentHeight / printPageHeight
                fullPages = Int(idxPrct)
                ' This rounds the page count up. For example, 40000 / 16238 = 2.463, so fullPages is
                ' 2 and noofpage is 3. An exact multiple adds no extra page.
                If idxPrct = Int(idxPrct) Then
                    noofpage = idxPrct
                Else
                    noofpage = Int(idxPrct) + 1
                End If
                ' Each PageDetails entry has a 1-based index. WriteText looks pages up by
                ' position, so pageList item 0 is page 1.
                Dim indexValue As PageDetails
                For i = 1 To noofpage
                    indexValue = New PageDetails
                    indexValue.index = i
                    ' The first fullPages pages get the full height. The last, partial page gets only
                    ' the leftover plus 100. For example, 40000 - 2 * 16238 + 100 = 7624.
                    If i <= fullPages Then
                        indexValue.height = printPageHeight
                    Else
                        indexValue.height = contentHeight - ((printPageHeight * fullPages)) + 100
                    End If
                    pageList.Add(indexValue)

                Next
                ' The mode switches to Print before the replay, so WriteText prints instead of
                ' queueing again. If it queued again, it would add to indxList and
                ' textCollectionList while they are being enumerated, and that throws.
                TempDocType = DocType.Print
                ' runningPageCnt starts at 0, so the first replayed text is placed relative to the
                ' first page.
                runningPageCnt = 0
                ' Each queued index scans the whole text list. For example, 100 queued texts cost
                ' 10,000 comparisons. Only entries of type "T" are replayed.
                For Each idx As PrintIndex In indxList
                    If idx.Type = "T" Then
                        For Each txt As TextCol In textCollectionList
                            If txt.Idx = idx.index Then
                                WriteText(txt.printContent, txt.fontName, txt.fontSize, txt.foreColor, txt.CurrentX, txt.CY, txt.fontBold, txt.fontUnderLine, txt.fontItalic, txt.fontStrikethru)
                            End If
                        Next
                    End If
                Next
                ' The job is sent through vbPrinter, so setPrintName must have selected a printer
                ' before a PrePrint or Print document ends.
                vbPrinter.EndDoc()

                timeAnalysisFunction("endDoc", "E")
                createTimeAnalysisFile()
                clearMemory()
            ElseIf TempDocType = DocType.Print Then
                vbPrinter.EndDoc()
                timeAnalysisFunction("endDoc", "E")
                createTimeAnalysisFile()
                clearMemory()

            ElseIf TempDocType = DocType.Preview Then
                ' The Graphics object is disposed before the form is shown or the PDF is saved, so
                ' no more drawing is possible for this document.
                grp.Dispose()
                ' The form is moved to its first page before it is displayed or saved.
                pic.SetFirstPage()
                timeAnalysisFunction("endDoc", "E")


                ' PDF output is saved and memory is cleared without showing the form. Plain
                ' preview opens the form modally, and this path does not call clearMemory.
                If garvenexConvertToPdf = 1 Then
                    createTimeAnalysisFile()
                    saveToPdf()
                    clearMemory()
                Else
                    createTimeAnalysisFile()
                    pic.ShowDialog()
                End If
            End If
            timeAnalysisFunction("endDoc", "E")

        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("endDoc", "E")
            writeErrorLog("endDoc", Oom.ToString)
        Catch Soe As System.StackOverflowException
            timeAnalysisFunction("endDoc", "E")
            writeErrorLog("endDoc", Soe.ToString)
        Catch ex As Exception
            timeAnalysisFunction("endDoc", "E")
            writeErrorLog("endDoc", ex.ToString)
        Finally
            ' The queues are cleared after the replay has used them, even if printing failed.
            indxList.Clear()
            textCollectionList.Clear()
            pageList.Clear()
        End Try

    End Function
    '------------------------ - ----------------------------
    'KillDoc
    'Purpose: used to Kill the Document
    'Input args:nothing
    'Return value: boolian, shows if the document killed
    '------------------------ - ----------------------------
    Public Function KillDoc() As Boolean
        ' This cancels the current job on vbPrinter whatever TempDocType is set to. If vbPrinter
        ' is Nothing, for example in a preview-only run, the exception is logged. The queues are
        ' still cleared in Finally.
        timeAnalysisFunction("KillDoc", "S")
        Try
            vbPrinter.KillDoc()
            timeAnalysisFunction("KillDoc", "E")
            createTimeAnalysisFile()
            clearMemory()
        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("KillDoc", "E")
            writeErrorLog("KillDoc", Oom.ToString)
        Catch Soe As System.StackOverflowException
            timeAnalysisFunction("KillDoc", "E")
            writeErrorLog("KillDoc", Soe.ToString)
        Catch ex As Exception
            timeAnalysisFunction("KillDoc", "E")
            writeErrorLog("KillDoc", ex.ToString)
        Finally
            indxList.Clear()
            textCollectionList.Clear()
            pageList.Clear()
        End Try

    End Function
    '------------------------ - ----------------------------
    'getPdfFileName
    'Purpose: used to get the Pdf FileName
    'Input args:nothing
    'Return value: String, shows the Pdf FileName
    '------------------------ - ----------------------------
    Public Function getPdfFileName() As String
        ' This returns the current value of garvenexPdfFileName and changes nothing.
        getPdfFileName = garvenexPdfFileName
    End Function
    '------------------------ - ----------------------------
    'writeBarcode
    'Purpose: used to print the barcode in preview and print format
    'Input args:
    '           currentX: X co-ordinate of the barcode
    '           currentY: Y co-ordinate of the barcode
    '           oldBarcode: it decide we going to use old barcode or the new barcode  based upon the value
    '           printContent: barcode content Printed
    '           enCode: Encoded Content
    '           fontVersion: Version of the barcode like B,C, etc.
    '           humanRead: Boolean value decide it should display the value in the text format or not
    '           fontSize: font size of the displayed value
    '           barcodeImageFileName: Barcode image name
    'Return value: boolian, shows if the barcode printed
    '------------------------ - ----------------------------
    Public Function writeBarcode(ByVal currentX As Single, ByVal currentY As Single, ByVal oldBarcode As Boolean, ByRef printContent As String, ByRef enCode As String, ByRef fontVersion As Integer, ByRef humanRead As Boolean, ByRef fontSize As Integer, ByRef barcodeImageFileName As String) As Boolean
        ' When oldBarcode is True, BarCodeFontEncode turns the content into a string to print and
        ' a font name, returned as elements 0 and 1 of its result. Otherwise a prepared barcode
        ' image file is drawn. Print goes to vbPrinter, and every other mode draws into grp.
        timeAnalysisFunction("writeBarcode", "S")
        Try


            If oldBarcode = True Then
                Dim BarCodeArray() As String

                BarCodeArray = BarCodeFontEncode(printContent, enCode, fontVersion, humanRead)


                If TempDocType = DocType.Print Then
                    vbPrinter.FontName = BarCodeArray(1)
                    ' Bold, underline and italic are cleared so that settings from earlier text do
                    ' not change the barcode font.
                    vbPrinter.FontSize = fontSize
                    vbPrinter.FontBold = False
                    vbPrinter.FontUnderline = False
                    vbPrinter.FontItalic = False

                    vbPrinter.CurrentX = currentX
                    vbPrinter.CurrentY = currentY
                    vbPrinter.Print(BarCodeArray(0))
                Else
                    fontAlg.Alignment = StringAlignment.Near
                    ' The shared fontSetting and fontAlg are replaced here, so WriteText builds
                    ' its own settings again on its next call.
                    fontSetting = New System.Drawing.Font(BarCodeArray(1), fontSize, FontStyle.Regular)

                    grp.DrawString(BarCodeArray(0), fontSetting, New SolidBrush(Color.Black), currentX, currentY, fontAlg)
                End If

            Else
                ' A blank name or a missing file draws nothing and logs nothing.
                If barcodeImageFileName.Trim <> "" Then
                    If File.Exists(barcodeImageFileName) Then
                        Dim img As System.Drawing.Image
                        img = Drawing.Image.FromFile(barcodeImageFileName)
                        If TempDocType = DocType.Print Then
                            ' Single.NaN is passed for both size arguments, while the Preview
                            ' branch draws the image at its own size with DrawImage(img, x, y).
                            vbPrinter.PaintPicture(img, currentX, currentY, Single.NaN, Single.NaN)
                        Else
                            grp.DrawImage(img, currentX, currentY)
                            img.Dispose() ' drawn; a printed one stays with the page until the document ends

                        End If
                    End If
                End If

            End If
            timeAnalysisFunction("writeBarcode", "E")
        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("writeBarcode", "E")
            writeErrorLog("printBarcode", Oom.ToString)

        Catch ex As Exception
            timeAnalysisFunction("writeBarcode", "E")
            writeErrorLog("printBarcode", ex.ToString)

        End Try


    End Function
    ''' <summary>
    ''' This releases the shared timer, bitmap, Graphics and printer references. Any exception is
    ''' swallowed without logging, so a failure partway through leaves the remaining objects as they
    ''' were. For example, if bmap is already Nothing, then grp, pic.PicBox and vbPrinter are not
    ''' cleared.
    ''' </summary>
    Public Function closeComGARVENEX() As Boolean
        Try
            timerPrintList.Dispose()
            printerlist = Nothing
            bmap.Dispose()
            bmap = Nothing
            grp.Dispose()
            grp = Nothing
            pic.PicBox = Nothing
            vbPrinter = Nothing

        Catch Oom As System.OutOfMemoryException
        Catch ex As Exception
        End Try



    End Function

    ''' <summary>
    ''' The connection string and profile id are stored in module fields before FrmUniCodeEditer
    ''' opens. ShowDialog blocks until the form closes.
    ''' </summary>
    Public Function showRegionalEditor(ByVal cnString As String, ByVal profileId As Long) As Boolean
        cnRegLongString = cnString
        regLongProfileId = profileId
        Dim uniCodeEditerForm As FrmUniCodeEditer
        uniCodeEditerForm = New FrmUniCodeEditer
        uniCodeEditerForm.ShowDialog()
    End Function


#Region "Regional Language Editor"




    ''' <summary>
    ''' The product name is matched without regard to case and stored as a code: "rpos6" gives 1,
    ''' "rpos7" gives 2 and "de" gives 3. Any other value leaves the previous code unchanged.
    ''' ShowCustomerMaster and ShowRegLanguageEditor refuse to run while the code is 0.
    ''' </summary>
    Public Sub RLE_Product(ByVal value As String)
        If value.ToLower.Equals("rpos6") Then
            glb_RLE_ProductCode = 1
        ElseIf value.ToLower.Equals("rpos7") Then
            glb_RLE_ProductCode = 2

        ElseIf value.ToLower.Equals("de") Then
            glb_RLE_ProductCode = 3

        End If
    End Sub
    ''' <summary>
    ''' The server name is stored in a global that ShowCustomerMaster and ShowRegLanguageEditor
    ''' check for emptiness and put into the connection string.
    ''' </summary>
    Public Sub RLE_ServerName(ByVal value As String)
        glb_RLE_EditorServerName = value
    End Sub

    ''' <summary>
    ''' The password is stored for the connection strings built by the two Show methods, which
    ''' refuse to run while it is empty.
    ''' </summary>
    Public Sub RLE_ServerPassword(ByVal value As String)
        glb_RLE_EditorServerPassword = value
    End Sub


    ''' <summary>
    ''' An empty user name makes both Show methods fall back to a fixed user id when they build the
    ''' connection.
    ''' </summary>
    Public Sub RLE_ServerUserName(ByVal value As String)
        glb_RLE_EditorServerUserName = value
    End Sub


    ''' <summary>
    ''' The database name goes into the connection string. An empty value stops both Show methods
    ''' before they try to connect.
    ''' </summary>
    Public Sub RLE_ServerDatabaseName(ByVal value As String)
        glb_RLE_EditorServerDatabase = value
    End Sub

    ''' <summary>
    ''' The checks run in a fixed order: server name, password, database, then product code. The
    ''' first one that fails shows a message and returns. The method then opens glb_RLE_CON with the
    ''' stored values and shows FrmCustomerMaster modally. Any exception, including a failed Open,
    ''' is shown in a message box, and the form is not opened.
    ''' </summary>
    Public Sub ShowCustomerMaster(ByVal customerCode As Long)
        Dim CustomerMaster As FrmCustomerMaster

        Try
            ' If a server setting was never assigned and is Nothing, Equals throws here, and the
            ' Catch shows that message.
            If glb_RLE_EditorServerName.Equals("") Then
                MessageBox.Show("Server name empty.", "Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            ElseIf glb_RLE_EditorServerPassword.Equals("") Then
                MessageBox.Show("Server password is empty.", "Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            ElseIf glb_RLE_EditorServerDatabase.Equals("") Then
                MessageBox.Show("Server database empty.", "Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            ElseIf glb_RLE_ProductCode.Equals(0) Then
                MessageBox.Show("Product not defined.", "Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If

            ' This connection object is replaced by the one built from the stored settings further
            ' down.
            glb_RLE_CON = New SqlConnection

            Dim user As String

            If glb_RLE_EditorServerUserName <> "" Then
                user = glb_RLE_EditorServerUserName
            Else
                user = "sa"

            End If

            ' A server name containing "mygft", in any case, is rejected with a message before any
            ' connection is built.
            If (glb_RLE_EditorServerName.ToLower.Contains("mygft")) Then
                MsgBox("SQL Localdb not support")
                Exit Sub
            Else


                ' The connection string is built by joining the stored values into it exactly as
                ' they are.
                glb_RLE_CON = New SqlConnection("server=" + glb_RLE_EditorServerName + "; database=" + glb_RLE_EditorServerDatabase + ";user id = " + user + "; password =" + glb_RLE_EditorServerPassword + ";")
            End If

            ' The connection stays open after the form closes, and connectionClose is what closes
            ' it.
            glb_RLE_CON.Open()

            ' The customer code is stored in a global before the form is created.
            glb_CustomerCode = customerCode
            CustomerMaster = New FrmCustomerMaster
            CustomerMaster.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Application.ProductName, MessageBoxButtons.OK)
        End Try
    End Sub


    ''' <summary>
    ''' This applies the same setting checks and opens the connection the same way as
    ''' ShowCustomerMaster. It then stores itemCode, which defaults to 0, and opens the editor form
    ''' through openEditor.
    ''' </summary>
    Public Sub ShowRegLanguageEditor(Optional ByVal itemCode As Long = 0)
        Dim user As String
        Try
            If glb_RLE_EditorServerName.Equals("") Then
                MessageBox.Show("Server name empty.", "Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            ElseIf glb_RLE_EditorServerPassword.Equals("") Then
                MessageBox.Show("Server password empty.", "Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            ElseIf glb_RLE_EditorServerDatabase.Equals("") Then
                MessageBox.Show("Server database empty.", "Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            ElseIf glb_RLE_ProductCode.Equals(0) Then
                MessageBox.Show("Product not defined.", "Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If


            If glb_RLE_EditorServerUserName <> "" Then
                user = glb_RLE_EditorServerUserName
            Else
                user = "sa"

            End If


            glb_RLE_CON = New SqlConnection
            If (glb_RLE_EditorServerName.ToLower.Contains("mygft")) Then
                MsgBox("SQL Localdb not support")
                Exit Sub
            Else
                glb_RLE_CON = New SqlConnection("server=" + glb_RLE_EditorServerName + "; database=" + glb_RLE_EditorServerDatabase + ";user id = " + user + "; password =" + glb_RLE_EditorServerPassword + ";")
            End If

            glb_RLE_CON.Open()


            glb_ItemCode = itemCode
            openEditor()

        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Application.ProductName, MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' glb_RLE_FilterMenuFontName is cleared before each editor form is created, so a filter from
    ''' an earlier session does not carry over.
    ''' </summary>
    Private Sub openEditor()
        Try
            glb_RLE_FilterMenuFontName = ""
            Dim editorForm As FrmEditor = New FrmEditor
            editorForm.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Application.ProductName, MessageBoxButtons.OK)
        End Try

    End Sub


    ''' <summary>
    ''' The raw string, job name and printer name go straight to rawPrinter_SendToPrinter. Errors
    ''' are shown in a message box rather than written through writeErrorLog.
    ''' </summary>
    Public Sub SendToPrinter(ByVal printerJobName As String, ByVal rawStringToSendToThePrinter As String, ByVal printerNameAsDescribedByPrintManager As String)
        Try
            rawPrinter_SendToPrinter(printerJobName, rawStringToSendToThePrinter, printerNameAsDescribedByPrintManager)
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Application.ProductName, MessageBoxButtons.OK)
        End Try
    End Sub

    'Delete all the Temp Files
    Private Sub deleteAllTempFiles(ByVal deletePath As String, ByVal extentionName As String)
        ' Files matching "*." plus the extension are deleted from the folder only, not from
        ' subfolders, and a missing folder is a no-op. An IOException, such as a file still in
        ' use, ends the loop and leaves the remaining files. Other exceptions reach the caller.
        Try
            Dim fileName As String
            If Directory.Exists(deletePath) Then
                ' A three-letter extension pattern such as "*.gif" also matches longer extensions
                ' that begin with those letters.
                Dim arrFiles() As String = Directory.GetFiles(deletePath, "*." + extentionName)
                For Each fileName In arrFiles
                    File.Delete(fileName)
                Next
            End If
        Catch ex As IOException

        End Try
    End Sub
    ''' <summary>
    ''' The result is True only if vbPrinter.DeviceName can be read. Any exception gives False,
    ''' including the one raised when vbPrinter is Nothing.
    ''' </summary>
    Public Function checkVBPowerpackInstalled() As Boolean
        Try
            Dim devName As String
            devName = vbPrinter.DeviceName.ToLower
            checkVBPowerpackInstalled = True
        Catch ex As Exception
            checkVBPowerpackInstalled = False
        End Try

    End Function
    ''' <summary>
    ''' FrmDownloadWindow is shown modally, and any exception from it is ignored.
    ''' </summary>
    Public Function downloadVBPowerpackFrameWork() As Boolean

        Try
            Dim frmDownload As FrmDownloadWindow
            frmDownload = New FrmDownloadWindow
            frmDownload.ShowDialog()
        Catch ex As Exception

        End Try

    End Function
#End Region

    ''' <summary>
    ''' For the exact, case-sensitive product values "RPOS7" and "RPOS6.5", a number-to-unicode
    ''' mapping is loaded through glb_RLE_CON, and each character is replaced before drawing. These
    ''' product strings differ from the ones RLE_Product accepts. Any other product hands the text
    ''' unchanged to WriteText. The mapped text is then printed or previewed in the same way as
    ''' WriteText, and PrePrint mode draws nothing.
    ''' </summary>
    Public Function WriteText_Regional_Language_Field(ByVal printContent As String, fontName As String, fontSize As Integer, foreColor As String, ByVal CurrentX As Single, ByVal CurrentY As Single, ByVal fontBold As Integer, ByVal fontUnderLine As Integer, ByVal fontItalic As Integer, ByVal fontStrikethru As Integer, ByVal product As String) As Boolean
        Dim txt_Query As String
        Dim tbDetails As DataTable = New Data.DataTable
        Dim tmpLength As Object
        Dim tmpChar As Object
        Dim writerBuffer As New Dictionary(Of String, String)
        Dim i As Object
        Dim rowIdx As Integer
        Dim tmpPrintContentNew As String
        ' Len returns 0 for an empty or Nothing string. The mapping loop then does not run, and
        ' nothing visible is printed.
        tmpLength = Len(printContent)
        ' The two queries differ only in how they pick the locale: RPOS7 uses the row marked as
        ' default for both menu and printing, and RPOS6.5 uses the installed row.
        If product = "RPOS7" Then
            txt_Query = "select med_unicode_numbers.mun_number,med_unicode_numbers.mun_unicode_number from med_unicode_numbers inner join med_lang_locid on med_lang_locid.mll_locale_id = med_unicode_numbers.mun_reg_language where mll_locale_id = (select mll_locale_id from med_lang_locid where mll_default_menu = 1 and mll_default_printing = 1)"
        ElseIf product = "RPOS6.5" Then
            txt_Query = "select med_unicode_numbers.mun_number,med_unicode_numbers.mun_unicode_number from med_unicode_numbers inner join med_lang_locid on med_lang_locid.mll_locale_id = med_unicode_numbers.mun_reg_language where mll_locale_id = (select mll_locale_id from med_lang_locid where mll_installed = 1)"
        Else
            WriteText(printContent, fontName, fontSize, foreColor, CurrentX, CurrentY, fontBold, fontUnderLine, fontItalic, fontStrikethru)
            Exit Function
        End If
        ' The query runs on every call. SqlDataAdapter.Fill opens a closed connection and closes
        ' it again afterwards, so glb_RLE_CON only needs to exist, as created by
        ' connectionEstablish or a Show method.
        Using sqlDaFill As New SqlDataAdapter(txt_Query, glb_RLE_CON)
            sqlDaFill.Fill(tbDetails)
        End Using

        With tbDetails
            For rowIdx = 0 To .Rows.Count - 1
                ' Dictionary.Add throws ArgumentException if two rows share a mun_number. This
                ' happens before the Try, so the exception reaches the caller rather than the
                ' error log.
                writerBuffer.Add(.Rows(rowIdx)("mun_number"), .Rows(rowIdx)("mun_unicode_number").ToString)
            Next


            ' Each character is looked up on its own. For example, with rows mapping "1" to a and
            ' "2" to b, "12" becomes ab. A character with no row throws KeyNotFoundException,
            ' which also happens outside the Try.
            For i = 1 To tmpLength Step 1
                tmpChar = Mid(printContent, i, 1)
                tmpPrintContentNew = tmpPrintContentNew + writerBuffer(tmpChar)
            Next
        End With
        ' Timing starts only after the query and the mapping, so their cost is not included
        ' between "S" and "E".
        timeAnalysisFunction("WriteText_Regional_Language_Field", "S")
        Try
            Dim foreColorNew As Color
            If TempDocType = DocType.Print Then

                vbPrinter.FontName = fontName
                vbPrinter.FontSize = fontSize
                vbPrinter.FontBold = False
                vbPrinter.FontUnderline = False
                vbPrinter.FontItalic = False
                vbPrinter.FontStrikethru = False

                If fontBold = 1 Then
                    vbPrinter.FontBold = True
                End If
                If fontUnderLine = 1 Then
                    vbPrinter.FontUnderline = True
                End If
                If fontItalic = 1 Then
                    vbPrinter.FontItalic = True
                End If
                If fontStrikethru = 1 Then
                    vbPrinter.FontStrikethru = True
                End If


                ' In dot-matrix mode, only Y is converted, through vbPrinter.ScaleY from
                ' vbHimetric. X is used as given, and unlike WriteText no page feed is done here.
                If (DotmatrixEnabled = 1) Then
                    vbPrinter.CurrentY = vbPrinter.ScaleY(CurrentY, ScaleModeConstants.vbHimetric, -1)
                Else
                    vbPrinter.CurrentY = CurrentY
                End If
                vbPrinter.CurrentX = CurrentX
                vbPrinter.ForeColor = foreColor
                vbPrinter.Print(tmpPrintContentNew)

            ElseIf TempDocType = DocType.Preview Then

                foreColorNew = getColorCode(foreColor)
                fontAlg.Alignment = StringAlignment.Near
                ' This is the same 16-combination style chain as in WriteText, so each on/off mix
                ' of the four flags maps to its exact FontStyle.
                If fontBold = 1 And fontUnderLine = 1 And fontItalic = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 1 And fontUnderLine = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 1 And fontItalic = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Strikeout
                ElseIf fontItalic = 1 And fontUnderLine = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Strikeout
                ElseIf fontStrikethru = 1 And fontItalic = 1 Then
                    fontStyle = FontStyle.Italic Or FontStyle.Strikeout
                ElseIf fontUnderLine = 1 And fontStrikethru = 1 Then
                    fontStyle = FontStyle.Underline Or FontStyle.Strikeout
                ElseIf fontBold = 1 And fontUnderLine = 1 And fontItalic = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline
                ElseIf fontBold = 1 And fontUnderLine = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Underline
                ElseIf fontBold = 1 And fontItalic = 1 Then
                    fontStyle = FontStyle.Bold Or FontStyle.Italic
                ElseIf fontUnderLine = 1 And fontItalic = 1 Then
                    fontStyle = FontStyle.Italic Or FontStyle.Underline
                ElseIf fontBold = 1 Then
                    fontStyle = FontStyle.Bold
                ElseIf fontItalic = 1 Then
                    fontStyle = FontStyle.Italic
                ElseIf fontUnderLine = 1 Then
                    fontStyle = FontStyle.Underline
                ElseIf fontStrikethru = 1 Then
                    fontStyle = FontStyle.Strikeout
                Else
                    fontStyle = FontStyle.Regular
                End If

                fontSetting = New System.Drawing.Font(fontName, fontSize, fontStyle)
                grp.DrawString(tmpPrintContentNew, fontSetting, New SolidBrush(foreColorNew), CurrentX, CurrentY, fontAlg)
            End If
            timeAnalysisFunction("WriteText_Regional_Language_Field", "E")
        Catch Oom As System.OutOfMemoryException
            timeAnalysisFunction("WriteText_Regional_Language_Field", "E")
            writeErrorLog("WriteText_Regional_Language_Field", Oom.ToString)
        Catch Soe As System.StackOverflowException
            timeAnalysisFunction("WriteText_Regional_Language_Field", "E")
            writeErrorLog("WriteText_Regional_Language_Field", Soe.ToString)
        Catch ex As Exception
            timeAnalysisFunction("WriteText_Regional_Language_Field", "E")
            writeErrorLog("WriteText_Regional_Language_Field", ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' The parameters have the same names as the global settings and hide them, so the stored RLE
    ''' settings are not updated here. The connection is built with a fixed user id but not opened.
    ''' A malformed connection string makes the constructor throw, and the function then returns
    ''' False.
    ''' </summary>
    Public Function connectionEstablish(ByVal glb_RLE_EditorServerName As String, ByVal glb_RLE_EditorServerDatabase As String, ByVal glb_RLE_EditorServerPassword As String) As Boolean
        Try
            glb_RLE_CON = New SqlConnection("server=" + glb_RLE_EditorServerName + "; database=" + glb_RLE_EditorServerDatabase + ";user id = sa; password =" + glb_RLE_EditorServerPassword + ";")
            connectionEstablish = True
        Catch ex As Exception
            writeErrorLog("connectionEstablish", ex.Message)
            connectionEstablish = False
        End Try
    End Function
    ''' <summary>
    ''' The connection is closed only if it is open, so a second call still returns True. If
    ''' glb_RLE_CON was never created, the exception is logged and the function returns False.
    ''' </summary>
    Public Function connectionClose() As Boolean
        Try
            If glb_RLE_CON.State = ConnectionState.Open Then
                glb_RLE_CON.Close()
            End If
            connectionClose = True
        Catch ex As Exception
            writeErrorLog("connectionClose", ex.Message)
            connectionClose = False
        End Try
    End Function

    ''' <summary>
    ''' This stores garvenexDesignPath_prop only. setPaperSize uses garvenexDesignPath, which connectCn sets.
    ''' </summary>
    Public Property RLE_Eptdesignpath As String
        Get
            Return garvenexDesignPath_prop
        End Get
        Set(ByVal value As String)
            garvenexDesignPath_prop = value
        End Set
    End Property
    ''' <summary>
    ''' This reads and writes the same glb_ItemCode that ShowRegLanguageEditor sets from its Long
    ''' argument before opening the editor.
    ''' </summary>
    Public Property itemcode_toopen As String
        Get
            Return glb_ItemCode
        End Get
        Set(ByVal value As String)
            glb_ItemCode = value
        End Set
    End Property
    ''' <summary>
    ''' A value of 1 sends setPrintName, WriteText and WriteText_Regional_Language_Field down their
    ''' dot-matrix paths. Set it before setPrintName, since that is where LastY and idxInc are reset
    ''' for PrePrint.
    ''' </summary>
    Public Property PDotmatrixEnabled As Integer
        Get
            Return DotmatrixEnabled
        End Get
        Set(ByVal value As Integer)
            DotmatrixEnabled = value
        End Set
    End Property
End Class
