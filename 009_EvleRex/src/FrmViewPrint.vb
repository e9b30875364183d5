' Shows a print preview whose pages are kept as images in the hidden PictureBox array PicBox, with
' the one visible PictureBox PicPage displaying the page whose zero-based index is held in
' PicPage.Tag. Pages are built elsewhere through repeated CreateNewPage calls, each of which
' stores the finished image of the previous page and adds a "Page n" entry to both navigation
' drop-downs, and SetFirstPage then stores the last image and shows page one. PageDown, PageUp,
' Ctrl+G and the drop-downs all move Tag within the array's bounds and refresh the image and
' title. The toolbar buttons hand off to external routines for printing, PDF export, mail, design
' and cache clearing.
Imports System.Windows
Public Class FrmViewPrint

    ''' <summary>
    ''' Set on the first activation so that CreatePreprintDll runs once per form instance. Load
    ''' resets it to False.
    ''' </summary>
    Dim FormActivated   As Boolean
    ''' <summary>
    ''' One entry per page, in page order. Index i holds page i+1, and Length is the page count used
    ''' by every navigation clamp.
    ''' </summary>
    Public PicBox() As PictureBox
    ''' <summary>
    ''' Mouse position inside PicPage where the current left-button drag began. The move handler
    ''' subtracts from it.
    ''' </summary>
    Private m_PanStartPoint As New Point

    Public Sub New()
        InitializeComponent()
        ' PicPage_MouseDown has no Handles clause, so it is wired here. Without it the pan start
        ' stays at (0,0).
        AddHandler PicPage.MouseDown, AddressOf PicPage_MouseDown
    End Sub

    Public Sub SetFirstPage()
        ' Stores the image of the last page built, then shows page one. Call it after the final
        ' CreateNewPage, because it writes into slot PageIndex - 1.
        Try
            ' With a single page, bmap goes into slot 0 and grp is left alone. Otherwise grp is
            ' disposed before the last slot takes bmap, matching what CreateNewPage does for each
            ' earlier page.
            If PageIndex = 1 Then
                PicBox(0).Image = bmap
                PicPage.Image = PicBox(0).Image
                PicPage.Tag = 0
            Else
                grp.Dispose()
                PicBox(PageIndex - 1).Image = bmap
                PicPage.Image = PicBox(0).Image
                PicPage.Tag = 0
            End If
            ' The title shows Tag + 1, so the zero-based index 0 reads as "Page 1". Every
            ' navigation handler repeats this format.
            Text = "EvveVo EasyPrint Preview " & "[" & "Page" & " " & Val(PicPage.Tag) + 1 & "]"
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("SetFirstPage", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("SetFirstPage", ex.ToString)
        End Try
    End Sub
    Public Function CreateNewPage() As Boolean
        timeAnalysisFunction("CreateNewPage", "S")
        Try
            ' The array grows by one slot and keeps its earlier pages. For example, PageIndex 2
            ' becomes a length of 3, giving indexes 0 to 2.
            ReDim Preserve PicBox(PageIndex)
            ' On the first call PageIndex is 0 and there is no earlier page to store. On the
            ' second call grp is disposed, bmap goes into PicBox(0), and CreateBitMapImage runs
            ' before slot 1 is filled.
            If PageIndex > 0 Then
                grp.Dispose()
                PicBox(PageIndex - 1).Image = bmap

                CreateBitMapImage()
            End If
            PicBox(PageIndex) = New PictureBox()
            PicBox(PageIndex).Size = New System.Drawing.Size(PageWidth, PageHeight)
            PicBox(PageIndex).BackColor = Color.Red
            ' The box stays hidden and only carries the page image, which PicPage displays when
            ' that page is selected.
            PicBox(PageIndex).Visible = False

            PicBox(PageIndex).Location = New System.Drawing.Size(5, 5)
            PicBox(PageIndex).Size = New System.Drawing.Size(50, 50)
            Me.Controls.Add(PicBox(PageIndex))
            ' Runs before the increment, so PageIndex + 1 inside AddPageIndex is the number of the
            ' page being created.
            AddPageIndex()
            PageIndex = PageIndex + 1
            ' Returns True only when every step succeeds. If an exception is caught, the function
            ' keeps its default of False, and the timing end mark is still logged.
            CreateNewPage = True
            timeAnalysisFunction("CreateNewPage", "E")
        Catch oOutOfs As OutOfMemoryException
            timeAnalysisFunction("CreateNewPage", "E")
            writeErrorLog("CreateNewPage", oOutOfs.ToString)
        Catch ex As Exception
            timeAnalysisFunction("CreateNewPage", "E")
            writeErrorLog("CreateNewPage", ex.ToString)
        End Try
    End Function
    Public Sub ClearPageIndex()
        Try
            ' Empties both page drop-downs, for example before a new set of pages is added through
            ' AddPageIndex.
            TSDDB_NextPage.DropDownItems.Clear()
            TSDDB_PreviousePage.DropDownItems.Clear()
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("ClearPageIndex", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("ClearPageIndex", ex.ToString)
        End Try
    End Sub
    Public Sub AddPageIndex()
        Try
            ' Both the next and previous menus list every page, so choosing the same entry in
            ' either menu leads to the same page.
            TSDDB_NextPage.DropDownItems.Add("Page " & PageIndex + 1)
            TSDDB_PreviousePage.DropDownItems.Add("Page " & PageIndex + 1)
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("AddPageIndex", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("AddPageIndex", ex.ToString)
        End Try
    End Sub
    Private Sub FrmViewPrint_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            Me.Focus()
            ' Activated fires each time the form regains focus, so the flag stops the preprint
            ' call from repeating. Any exception here is swallowed.
            If FormActivated = False Then
                FormActivated = True
                CreatePreprintDll(False)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmViewPrint_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' And binds tighter than Or, so this reads as Escape, or Ctrl together with X.
            If e.KeyCode = Keys.Escape Or e.Control And e.KeyCode = Keys.X Then
                Me.Close()
            ElseIf e.KeyCode = Keys.PageDown Then
                ' Clamps at the last page. With 3 pages and Tag 2, the check 2 < 3 keeps Tag at 2.
                If PicBox.Length - 1 < Val(PicPage.Tag) + 1 Then
                    PicPage.Tag = PicBox.Length - 1
                Else
                    PicPage.Tag = Val(PicPage.Tag) + 1
                End If
                PicPage.Image = PicBox(Val(PicPage.Tag)).Image
                Text = "EvveVo EasyPrint Preview " & "[" & "Page" & " " & Val(PicPage.Tag) + 1 & "]"

            ElseIf e.KeyCode = Keys.PageUp Then
                ' Clamps at the first page, so PageUp on page one stays there.
                If Val(PicPage.Tag) - 1 < 0 Then
                    PicPage.Tag = 0
                Else
                    PicPage.Tag = Val(PicPage.Tag) - 1
                End If
                PicPage.Image = PicBox(Val(PicPage.Tag)).Image
                Text = "EvveVo EasyPrint Preview " & "[" & "Page" & " " & Val(PicPage.Tag) + 1 & "]"

            ElseIf e.Control And e.KeyCode = Keys.G Then

                Dim gotoIndex As Integer
                ' Val returns 0 for non-numeric input, which becomes -1 and is clamped to 0. An
                ' entry of "7" with 3 pages becomes index 6 and is clamped to 2.
                gotoIndex = Val(InputBox("Enter page number", "Goto Page", "1"))
                gotoIndex = gotoIndex - 1
                If gotoIndex < 0 Then
                    gotoIndex = 0
                ElseIf PicBox.Length - 1 < gotoIndex Then
                    gotoIndex = PicBox.Length - 1
                End If
                PicPage.Tag = gotoIndex
                PicPage.Image = PicBox(Val(PicPage.Tag)).Image
                Text = "EvveVo EasyPrint Preview " & "[" & "Page" & " " & Val(PicPage.Tag) + 1 & "]"
            End If

        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("FrmViewPrint_KeyDown", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("FrmViewPrint_KeyDown", ex.ToString)
        End Try
    End Sub

    Private Sub FrmViewPrint_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Try

            ' Keeps the page panel below the toolbar area at y = 82, filling the width less 20 and
            ' the height less 132 pixels.
            PanelPage.Location = New Size(0, 82)
            PanelPage.Size = New Size(Me.Width - 20, Me.Height - (PanelPage.Top + 50))
            PicPage.Location = New Size(2, 2)

        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("FrmViewPrint_Resize", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("FrmViewPrint_Resize", ex.ToString)
        End Try
    End Sub

    Private Sub FrmViewPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            FormActivated = False
            PanelPage.AutoScroll = True
            ' PicBox must already be filled before Load. If it is Nothing, reading Length throws,
            ' the exception is swallowed silently, and this label and the profile labels after it
            ' stay unset.
            LblTotalPage.Text = PicBox.Length
            LblProfileId.Text = garvenexProfileId
            LblSeqNo.Text = garvenexProfileSeqNo
            LblProfileType.Text = garvenexProfileType
            LblProfileName.Text = garvenexProfileName
        Catch ex As Exception

        End Try
    End Sub

    Private Sub PicPage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A drag pans from here.
        m_PanStartPoint = New Point(e.X, e.Y)
    End Sub

    Private Sub PicPage_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPage.MouseMove
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                Dim deltaX As Integer = m_PanStartPoint.X - e.X
                Dim deltaY As Integer = m_PanStartPoint.Y - e.Y
                ' The AutoScrollPosition getter returns negative offsets while the setter takes
                ' positive ones, so subtracting the current value adds the existing scroll. With
                ' the panel scrolled down 100 (the getter gives Y = -100) and a drag from y 50 to
                ' y 30, deltaY is 20 and the new Y is 120.
                PanelPage.AutoScrollPosition = New Point(deltaX - PanelPage.AutoScrollPosition.X, deltaY - PanelPage.AutoScrollPosition.Y)
            End If
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("PicPage_MouseMove", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("PicPage_MouseMove", ex.ToString)
        End Try
    End Sub

    Private Sub TSDDB_NextPage_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TSDDB_NextPage.DropDownItemClicked
        Try
            ' Turns the item text back into a page index. "Page 3" becomes "page 3", then "3",
            ' then Tag 2.
            Dim selectedItemValue As Long = Long.Parse(e.ClickedItem.Text.ToLower().Replace("page ", ""))
            PicPage.Tag = selectedItemValue - 1
            PicPage.Image = PicBox(Val(PicPage.Tag)).Image
            Text = "EvveVo EasyPrint Preview " & "[" & "Page" & " " & Val(PicPage.Tag) + 1 & "]"
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("TSDDB_NextPage_DropDownItemClicked", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("TSDDB_NextPage_DropDownItemClicked", ex.ToString)
        End Try
    End Sub

    Private Sub TSDDB_PreviousePage_DropDownItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles TSDDB_PreviousePage.DropDownItemClicked
        Try
            ' Uses the same parsing as the next-page menu, because both menus hold identical "Page
            ' n" entries.
            Dim selectedItemValue As Long = Long.Parse(e.ClickedItem.Text.ToLower().Replace("page ", ""))
            PicPage.Tag = selectedItemValue - 1
            PicPage.Image = PicBox(Val(PicPage.Tag)).Image
            Text = "EvveVo EasyPrint Preview " & "[" & "Page" & " " & Val(PicPage.Tag) + 1 & "]"
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("TSDDB_PreviousePage_DropDownItemClicked", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("TSDDB_PreviousePage_DropDownItemClicked", ex.ToString)
        End Try
    End Sub

    Private Sub TSB_ErrorLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_ErrorLog.Click
        Try
            ' FrmLog is opened only when the log file exists under garvenexDesignPath.
            If System.IO.File.Exists(garvenexDesignPath & "\Log_EvleRex.txt") = True Then
                Dim frm As New FrmLog
                frm.ShowDialog()
                frm = Nothing
            Else
                MessageBox.Show("Log file not found.")
            End If
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("TSB_ErrorLog_Click", oOutOfs.ToString)
        Catch IO As IO.IOException
            writeErrorLog("TSB_ErrorLog_Click", IO.ToString)
        Catch ex As Exception
            writeErrorLog("TSB_ErrorLog_Click", ex.ToString)
        End Try
    End Sub

    Private Sub TSB_Design_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_Design.Click
        Try
            ' Launching the designer is allowed only when garvenexOffLineSystem is 0.
            If garvenexOffLineSystem = 0 Then
                If System.IO.File.Exists(garvenexDesignPath & "\NewPrePrinting.exe") = True Then
                    ' The connection string and profile id are passed as one comma-joined
                    ' argument. Wait is False, so the form closes without waiting for the
                    ' designer, and the close still goes through the exit confirmation.
                    Shell(IO.Path.Combine(garvenexDesignPath, "NewPrePrinting.exe") & " " & garvenexCnString & "," & garvenexProfileId, AppWinStyle.NormalFocus, False)
                    Me.Close()
                Else
                    MessageBox.Show("Design file not found.")
                End If
            Else
                MessageBox.Show("Access denied! Can't use print design in offline mode.")
            End If
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("TSB_Design_Click", oOutOfs.ToString)
        Catch IO As IO.IOException
            writeErrorLog("TSB_Design_Click", IO.ToString)
        Catch ex As Exception
            writeErrorLog("TSB_Design_Click", ex.ToString)
        End Try
    End Sub

    Private Sub TSB_ClearCache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_ClearCache.Click
        Try
            If System.IO.Directory.Exists(garvenexDesignPath & "\GARVENEXRsData") = True Then
                ' Deletes only the files directly in the folder, not subfolders. If one delete
                ' fails, the exception is logged, the remaining files stay, and the form stays
                ' open. If the folder is missing, nothing happens.
                For Each cacheFile As String In System.IO.Directory.GetFiles(garvenexDesignPath & "\GARVENEXRsData")
                    System.IO.File.Delete(cacheFile)
                Next
                Me.Close()
            End If
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("TSB_ClearCache_Click", oOutOfs.ToString)
        Catch IO As IO.IOException
            writeErrorLog("TSB_ClearCache_Click", IO.ToString)
        Catch ex As Exception
            writeErrorLog("TSB_ClearCache_Click", ex.ToString)
        End Try
    End Sub

    Private Sub TSB_PDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_PDF.Click
        ' Sets the flag and minimizes the form before saveToPdf runs. No handler wraps this, so an
        ' exception from saveToPdf is not logged here.
        garvenexOpenPdfFile = True
        Me.WindowState = FormWindowState.Minimized
        saveToPdf()
    End Sub

    Private Sub TSB_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_Refresh.Click
        Try
            ' Returns to page one without rebuilding any page image.
            PicPage.Tag = 0
            PicPage.Image = PicBox(Val(PicPage.Tag)).Image
            Text = "EvveVo EasyPrint Preview " & "[" & "Page" & " " & Val(PicPage.Tag) + 1 & "]"
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("TSB_Refresh_Click", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("TSB_Refresh_Click", ex.ToString)
        End Try
    End Sub

    Private Sub TSB_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_Print.Click
        Try
            vbGARVENEXDll.ConPrePrint(0, False, garvenexProfileSeqNo, CStr(garvenexProfileId), , 0, , , , , True)
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("TSB_Print_Click", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("TSB_Print_Click", ex.ToString)
        End Try
    End Sub

    Private Sub TSB_PrinterSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_PrinterSetting.Click
        Try
            ' Dropping TopMost lets the external settings window appear in front. If the call
            ' throws, the catch logs it and TopMost stays False.
            Me.TopMost = False
            vbGARVENEXDll.openPrinterSetting_EvleRex(CStr(garvenexProfileId))
            Me.TopMost = True
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("TSB_PrinterSetting_Click", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("TSB_PrinterSetting_Click", ex.ToString)
        End Try
    End Sub

    Private Sub TSB_PreviewSentToMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSB_PreviewSentToMail.Click
        Try
            ' The PDF button must first have produced the file at garvenexPdfFileName.
            If System.IO.File.Exists(garvenexPdfFileName) = True Then
                ' Toggles TopMost around the mail call for the same reason as the printer settings
                ' button.
                Me.TopMost = False
                vbGARVENEXDll.openMailSetting_EvleRex(garvenexPdfFileName)
                Me.TopMost = True
            Else
                MessageBox.Show("Please Generate PDF File and try again")
            End If
        Catch oOutOfs As OutOfMemoryException
            writeErrorLog("TSB_PreviewSentToMail_Click", oOutOfs.ToString)
        Catch ex As Exception
            writeErrorLog("TSB_PreviewSentToMail_Click", ex.ToString)
        End Try
    End Sub

    Private Sub FrmViewPrint_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Runs only after a close that FormClosing did not cancel.
        clearMemory()
    End Sub

    Private Sub FrmViewPrint_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close path asks for confirmation, including the Me.Close calls in the design,
        ' cache-clearing and Escape handlers. Answering No cancels the close, though a designer
        ' already launched keeps running.
        If MessageBox.Show("Do you want exit", "EvveVo Unicode EasyPrint", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
        End If
    End Sub

End Class
