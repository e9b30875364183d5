''' <summary>The preview window FrmViewPrint that endDoc shows for a Preview document.</summary>
Public Class PreviewTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own design folder under the temporary path; Dispose deletes it
    ''' together with its contents.
    ''' </summary>
    Private ReadOnly designPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "Preview" & Guid.NewGuid().ToString("N").Substring(0, 6))
    Private ReadOnly doc As New ComGARVENEX()

    Public Sub New()
        IO.Directory.CreateDirectory(designPath)
        doc.connectCn("", designPath)
        doc.PDotmatrixEnabled = 0
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(designPath, True)
    End Sub

    <Fact>
    Public Sub ThePreviewShowsEachPageAndClosesWhenConfirmed()
        ' Since the document type is Preview, endDoc shows FrmViewPrint rather than printing.
        Assert.True(doc.setPaperSize("1", 7, "INVOICE", "Invoice", ComGARVENEX.DocType.Preview, 210, 297, 0, 1, 0, 0))
        doc.WriteText("Page one", "DejaVu Sans", 12, "0", 10, 10, 0, 0, 0, 0)
        doc.newPage()
        doc.WriteText("Page two", "DejaVu Sans", 12, "0", 10, 10, 0, 0, 0, 0)
        ' This second newPage starts a third page after page two, so the window is expected to
        ' report three pages.
        doc.newPage()
        Dim titles As New List(Of String)
        Dim total As String = ""
        Using driver = New Dialogs().On("FrmViewPrint", Sub(form)
                                                             total = Dialogs.Control(Of Label)(form, "LblTotalPage").Text
                                                             titles.Add(form.Text)
                                                             Dialogs.Press(form, Keys.PageDown)
                                                             titles.Add(form.Text)
                                                             ' Two presses from page 2 still end on page 3,
                                                             ' because paging stops at the last page; PageUp then
                                                             ' returns to page 2.
                                                             Dialogs.Press(form, Keys.PageDown)
                                                             Dialogs.Press(form, Keys.PageDown)
                                                             titles.Add(form.Text)
                                                             Dialogs.Press(form, Keys.PageUp)
                                                             titles.Add(form.Text)
                                                             ' Closing asks "Do you want exit", which the queued
                                                             ' Yes answers.
                                                             form.Close()
                                                         End Sub).Answer(DialogResult.Yes)
            doc.endDoc()
            Assert.Equal({"Do you want exit"}, driver.Messages)
        End Using
        Assert.Equal("3", total)
        ' The titles are compared from the '[' on, so any text in front of the page number is
        ' ignored.
        Assert.Equal({"[Page 1]", "[Page 2]", "[Page 3]", "[Page 2]"}, titles.Select(Function(t) t.Substring(t.IndexOf("["c))))
    End Sub
End Class
