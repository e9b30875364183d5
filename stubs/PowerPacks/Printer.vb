' Stand-in for the Visual Basic Power Packs' VB6 printer (not part of the suite, not to be had here):
' only what 009 calls. Drawing is kept page by page and printed for real at EndDoc, through
' System.Drawing.Printing, to this machine's print system.

Namespace Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

    Public Enum ScaleModeConstants
        vbTwips = 1
        vbMillimeters = 6
        vbHimetric = 8
    End Enum

    ''' <summary>The installed printers, as VB6's Printers collection.</summary>
    Public Module Compatibility
        Public ReadOnly Property Printers As PrinterCollection
            Get
                Return New PrinterCollection()
            End Get
        End Property
    End Module

    Public Class PrinterCollection
        Implements IEnumerable

        Private ReadOnly list As New List(Of Printer)

        Friend Sub New()
            For Each name As String In PrinterSettings.InstalledPrinters
                list.Add(New Printer(name))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Printer
            Get
                Return list(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class Printer
        ''' <summary>Each page's height in twips (0: the printer's) and its drawing.</summary>
        Private ReadOnly pages As New List(Of KeyValuePair(Of Integer(), List(Of Action(Of Graphics))))
        ''' <summary>0 until the height is read from the printer or set.</summary>
        Private paperHeight As Integer

        Public ReadOnly Property DeviceName As String
        Public Property ScaleMode As ScaleModeConstants = ScaleModeConstants.vbTwips
        Public Property CurrentX As Single
        Public Property CurrentY As Single
        Public Property FontName As String = "Arial"
        Public Property FontSize As Single = 10
        Public Property FontBold As Boolean
        Public Property FontItalic As Boolean
        Public Property FontUnderline As Boolean
        Public Property FontStrikethru As Boolean
        ''' <summary>Colours are VB6 RGB values (&amp;HBBGGRR).</summary>
        Public Property ForeColor As Integer
        Public Property FillColor As Integer
        ''' <summary>0 solid, 1 transparent (the default).</summary>
        Public Property FillStyle As Short = 1
        Public Property DrawWidth As Short = 1

        Friend Sub New(ByVal name As String)
            DeviceName = name
            KillDoc()
        End Sub

        ''' <summary>
        ''' Always 0 and read-only in this stub, while the Power Packs printer lets ScaleLeft be set
        ''' to move the left edge of the page's coordinates.
        ''' </summary>
        Public ReadOnly Property ScaleLeft As Single
            Get
                Return 0
            End Get
        End Property

        ''' <summary>Page height in twips; setting it sets the paper length from the current page on.</summary>
        Public Property Height As Integer
            Get
                If paperHeight = 0 Then paperHeight = CInt(New PrinterSettings With {.PrinterName = DeviceName}.DefaultPageSettings.PaperSize.Height * 14.4)
                Return paperHeight
            End Get
            Set(ByVal value As Integer)
                paperHeight = value
                pages(pages.Count - 1).Key(0) = value
            End Set
        End Property

        ''' <summary>
        ''' Scale modes other than millimetres and himetric fall to the twips case, so points,
        ''' pixels, inches, centimetres and user scales are all read as twips here, while the Power
        ''' Packs printer converts each of them.
        ''' </summary>
        Private Shared Function PointsPer(ByVal mode As ScaleModeConstants) As Single
            Select Case mode
                Case ScaleModeConstants.vbMillimeters : Return 72 / 25.4F
                Case ScaleModeConstants.vbHimetric : Return 72 / 2540.0F
                Case Else : Return 1 / 20.0F
            End Select
        End Function

        Private Function Pt(ByVal value As Single) As Single
            Return value * PointsPer(ScaleMode)
        End Function

        Public Function ScaleY(ByVal value As Single, ByVal fromScale As ScaleModeConstants, ByVal toScale As ScaleModeConstants) As Single
            If toScale < 0 Then toScale = ScaleMode
            Return value * PointsPer(fromScale) / PointsPer(toScale)
        End Function

        Private Function CurrentFont() As Font
            Dim style = If(FontBold, FontStyle.Bold, 0) Or If(FontItalic, FontStyle.Italic, 0) Or
                        If(FontUnderline, FontStyle.Underline, 0) Or If(FontStrikethru, FontStyle.Strikeout, 0)
            Return New Font(FontName, FontSize, CType(style, FontStyle), GraphicsUnit.Point)
        End Function

        Private Function Measure(ByVal text As String) As SizeF
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp), f = CurrentFont()
                g.PageUnit = GraphicsUnit.Point
                Return g.MeasureString(text, f, PointF.Empty, StringFormat.GenericTypographic)
            End Using
        End Function

        Public Function TextWidth(ByVal text As String) As Single
            Return Measure(text).Width / PointsPer(ScaleMode)
        End Function

        ''' <summary>
        ''' The text is not looked at: the result is one line of the current font whatever the text
        ''' holds, while the Power Packs printer, like VB6, adds up the height of each line when the
        ''' text has line breaks.
        ''' </summary>
        Public Function TextHeight(ByVal text As String) As Single
            Using f = CurrentFont()
                Return f.GetHeight(72) / PointsPer(ScaleMode)
            End Using
        End Function

        Private Sub Draw(ByVal op As Action(Of Graphics))
            pages(pages.Count - 1).Value.Add(op)
        End Sub

        ''' <summary>Prints the text at CurrentX, CurrentY and moves to the start of the next line.</summary>
        Public Sub Print(ByVal text As String)
            Dim f = CurrentFont()
            Dim brush As New SolidBrush(ColorTranslator.FromOle(ForeColor))
            Dim x = Pt(CurrentX), y = Pt(CurrentY)
            Draw(Sub(g) g.DrawString(text, f, brush, x, y, StringFormat.GenericTypographic))
            CurrentY += TextHeight(text)
            CurrentX = ScaleLeft
        End Sub

        ''' <summary>A line from (x1, y1) to (x2, y2), or with box the rectangle they span, filled as FillStyle says.</summary>
        Public Sub Line(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal color As Integer,
                        Optional ByVal box As Boolean = False, Optional ByVal fill As Boolean = False)
            Dim pen As New Pen(ColorTranslator.FromOle(color), DrawWidth)
            Dim a As New PointF(Pt(Math.Min(x1, x2)), Pt(Math.Min(y1, y2)))
            Dim b As New PointF(Pt(Math.Max(x1, x2)), Pt(Math.Max(y1, y2)))
            If Not box Then
                Dim p1 As New PointF(Pt(x1), Pt(y1)), p2 As New PointF(Pt(x2), Pt(y2))
                Draw(Sub(g) g.DrawLine(pen, p1, p2))
                Return
            End If
            Dim inside As Color = If(fill, pen.Color, ColorTranslator.FromOle(FillColor))
            Dim filled = fill OrElse FillStyle = 0
            Draw(Sub(g)
                     If filled Then g.FillRectangle(New SolidBrush(inside), a.X, a.Y, b.X - a.X, b.Y - a.Y)
                     g.DrawRectangle(pen, a.X, a.Y, b.X - a.X, b.Y - a.Y)
                 End Sub)
        End Sub

        ''' <summary>Draws a copy of the picture; a NaN size keeps the picture's own size.</summary>
        Public Sub PaintPicture(ByVal picture As Image, ByVal x As Single, ByVal y As Single,
                                Optional ByVal width As Single = Single.NaN, Optional ByVal height As Single = Single.NaN)
            Dim copy As New Bitmap(picture)
            Dim w = If(Single.IsNaN(width), picture.Width * 72.0F / picture.HorizontalResolution, Pt(width))
            Dim h = If(Single.IsNaN(height), picture.Height * 72.0F / picture.VerticalResolution, Pt(height))
            Dim px = Pt(x), py = Pt(y)
            Draw(Sub(g) g.DrawImage(copy, px, py, w, h))
        End Sub

        Public Sub NewPage()
            pages.Add(New KeyValuePair(Of Integer(), List(Of Action(Of Graphics)))({paperHeight}, New List(Of Action(Of Graphics))))
            CurrentX = 0
            CurrentY = 0
        End Sub

        ''' <summary>Sends the pages drawn so far to the printer as one job.</summary>
        Public Sub EndDoc()
            ' Every page in the list is printed, including an empty last one, so EndDoc with
            ' nothing drawn, or right after NewPage, sends a blank page, which the Power Packs
            ' printer does not.
            Dim done = pages.ToArray()
            KillDoc()
            Dim index = 0
            Using doc As New PrintDocument()
                doc.PrinterSettings.PrinterName = DeviceName
                If Not doc.PrinterSettings.IsValid Then Throw New InvalidPrinterException(doc.PrinterSettings)
                doc.DocumentName = DeviceName
                Dim width = doc.DefaultPageSettings.PaperSize.Width
                doc.PrintController = New StandardPrintController()
                AddHandler doc.QueryPageSettings, Sub(sender, e)
                                                      If done(index).Key(0) <> 0 Then e.PageSettings.PaperSize = New PaperSize("Custom", width, CInt(done(index).Key(0) / 14.4))
                                                  End Sub
                AddHandler doc.PrintPage, Sub(sender, e)
                                              e.Graphics.PageUnit = GraphicsUnit.Point
                                              For Each op In done(index).Value
                                                  op(e.Graphics)
                                              Next
                                              index += 1
                                              e.HasMorePages = index < done.Length
                                          End Sub
                doc.Print()
            End Using
        End Sub

        ''' <summary>Drops the pages drawn so far; nothing is printed.</summary>
        Public Sub KillDoc()
            pages.Clear()
            NewPage()
        End Sub
    End Class

End Namespace
