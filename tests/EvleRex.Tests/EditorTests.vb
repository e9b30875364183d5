''' <summary>
''' The regional-language editors that the POS opens through ComGARVENEX, on rows each test
''' inserted in a catalog of its own on the SQL Server stand-in.
''' </summary>
Public Class EditorTests
    ''' <summary>
    ''' Each test instance gets its own catalog, so rows inserted by one test are never seen by
    ''' another.
    ''' </summary>
    Private ReadOnly catalog As String = "rle" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Private ReadOnly doc As New ComGARVENEX()

    ''' <summary>
    ''' The server, password, database and product are set before any editor opens. The Tamil row
    ''' gives the editors one installed language with a font to show.
    ''' </summary>
    Public Sub New()
        doc.RLE_ServerName(StandIn.DataSource)
        doc.RLE_ServerPassword("sa")
        doc.RLE_ServerDatabaseName(catalog)
        doc.RLE_Product("rpos6")
        Sql(catalog, "insert into med_lang_locid (mll_locale_id, mll_lang_name, mll_installed, mll_font) values ('ta-IN', 'Tamil', 1, 'DejaVu Sans')")
    End Sub

    ''' <summary>The first control of this type in the form, at any depth.</summary>
    Private Shared Function Find(Of T As Control)(ByVal parent As Control) As T
        ' The search is depth first: a child's own descendants are checked before its later
        ' siblings. It returns Nothing when no control of the type exists.
        For Each child As Control In parent.Controls
            If TypeOf child Is T Then Return CType(child, T)
            Dim inner = Find(Of T)(child)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    Private Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal args As EventArgs)
        ' The protected On... method is looked up by name on the control's runtime type and
        ' invoked to fire the event without real input. A name that is not found yields Nothing,
        ' and the Invoke then throws.
        control.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {args})
    End Sub

    <Fact>
    Public Sub AnItemsRegionalNameIsSavedWithItsCodesAndLanguage()
        ' Two items are inserted, so the row count checked later shows that the editor lists every
        ' item.
        Sql(catalog, "insert into med_item_hdr (mih_item_code, mih_item_name) values (101, 'Paracetamol'), (102, 'Cough Syrup')")
        Dim shownItems As Integer
        ' The queued Answer(Yes) replies to the save question that the F6 press raises.
        Using driver = New Dialogs().On("FrmEditor", Sub(form)
                                                         Dim grid = Find(Of DataGridView)(form)
                                                         shownItems = grid.Rows.Count
                                                         ' The row is found by name, not by position, so the
                                                         ' sort order of the grid does not matter; column 2
                                                         ' takes the regional name.
                                                         grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "Paracetamol").Cells(2).Value = "பாரா"
                                                         Dialogs.Press(form, Keys.F6)
                                                     End Sub).Answer(DialogResult.Yes)
            doc.ShowRegLanguageEditor()
            Assert.Equal({"Do you wish to save records?", "Saved successfully."}, driver.Messages)
        End Using
        Assert.Equal(2, shownItems)
        ' The saved row joins the regional name and its hex code (four hex digits for each of the
        ' name's four UTF-16 characters). It also holds the installed language from the
        ' constructor and the item's English name.
        Assert.Equal("பாரா|0BAA0BBE0BB00BBE|Tamil|Paracetamol",
                     Sql(catalog, "select muih_unicode_item_name + '|' + muih_item_hexa_code + '|' + muih_unicode_language + '|' + muih_med_item_name from med_unicode_item_hdr where muih_item_code = 101"))
    End Sub

    <Fact>
    Public Sub AnItemOpenedByItsCodeIsShownAloneAndItsCaptionIsSaved()
        Sql(catalog, "insert into med_item_hdr (mih_item_code, mih_item_name) values (101, 'Paracetamol'), (102, 'Cough Syrup')")
        Dim shown As New List(Of String)
        Dim loaded As New Timer With {.Interval = 300} ' the editor's Load pumps messages: act once it has ended
        Using driver = New Dialogs().On("FrmEditor", Sub(form)
                                                         ' The handler only runs once the timer ticks, after
                                                         ' the editor's Load has returned.
                                                         AddHandler loaded.Tick, Sub()
                                                                                     ' The timer is stopped first, so the body runs once
                                                                                     ' even if the save's dialogs pump messages.
                                                                                     loaded.Stop()
                                                                                     Dim grid = Find(Of DataGridView)(form)
                                                                                     shown.AddRange(grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
                                                                                     grid.Rows(0).Cells(2).Value = "பாரா"
                                                                                     Dialogs.Press(form, Keys.F6)
                                                                                 End Sub
                                                         loaded.Start()
                                                     End Sub).Answer(DialogResult.Yes)
            ' With item code 101, only that item is loaded, even though two exist, which the check
            ' of shown below confirms.
            doc.ShowRegLanguageEditor(101)
            Assert.Equal({"Do you wish to save records?", "Saved successfully."}, driver.Messages)
        End Using
        ' The timer is disposed after the editor has closed, so no tick can fire later.
        loaded.Dispose()
        Assert.Equal({"Paracetamol"}, shown)
        Assert.Equal("பாரா", Sql(catalog, "select muih_unicode_item_name from med_unicode_item_hdr where muih_item_code = 101"))
    End Sub

    <Fact>
    Public Sub ALanguageIsCreatedThenRenamedWithItsCaptions()
        ' The misspelt language is not installed and has locale GFT1, and one item caption refers
        ' to it. This lets the test check that a rename keeps the locale and carries over to the
        ' captions.
        Sql(catalog, "insert into med_lang_locid (mll_locale_id, mll_lang_name, mll_installed) values ('GFT1', 'Kannda', 0); insert into med_unicode_item_hdr (muih_item_code, muih_unicode_item_name, muih_unicode_language) values (7, 'x', 'Kannda')")
        Dim created As New List(Of String)
        ' The three queued answers are used in order: OK for each of the two success messages,
        ' then Yes for the close question, matching the message list checked below.
        Using driver = New Dialogs().On("FrmEditor", Sub(form)
                                                         Dim menu = Find(Of MenuStrip)(form)
                                                         ' The menu item is matched by the start of its text
                                                         ' only.
                                                         Dim language = menu.Items.Cast(Of ToolStripMenuItem).First(Function(i) i.Text.StartsWith("Language"))
                                                         language.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "Create Language").PerformClick()
                                                         ' The items are read after the create dialog has
                                                         ' returned, and the new language is expected among
                                                         ' them.
                                                         created.AddRange(language.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                                                         ' Closing the editor ends ShowRegLanguageEditor; the
                                                         ' close question it raises takes the last queued
                                                         ' answer.
                                                         form.Close()
                                                     End Sub) _
                                    .On("FrmNewLanguage", Sub(form)
                                                              Dialogs.Control(Of TextBox)(form, "TxtLanguageName").Text = "Marathi"
                                                              Dialogs.Control(Of Button)(form, "ButSave").PerformClick()
                                                              ' The first save creates the language. ButEdit then
                                                              ' brings up the DGV grid of existing languages.
                                                              Dialogs.Control(Of Button)(form, "ButEdit").PerformClick()
                                                              Dim grid = Dialogs.Control(Of DataGridView)(form, "DGV")
                                                              ' Setting the current cell and then raising a
                                                              ' double-click on column 0 loads that language into
                                                              ' the name box, so the next save renames it.
                                                              grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "Kannda").Cells(0)
                                                              Raise(grid, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, grid.CurrentCell.RowIndex))
                                                              Dialogs.Control(Of TextBox)(form, "TxtLanguageName").Text = "Kannada"
                                                              Dialogs.Control(Of Button)(form, "ButSave").PerformClick()
                                                              Dialogs.Control(Of Button)(form, "ButClose").PerformClick()
                                                          End Sub) _
                                    .Answer(DialogResult.OK).Answer(DialogResult.OK).Answer(DialogResult.Yes)
            doc.ShowRegLanguageEditor()
            Assert.Equal({"Language Name saved successfully", "Language name updated successfully", "Do you want to close the screen?"}, driver.Messages)
        End Using
        ' The old spelling must be gone and the new language must have a locale id beginning with
        ' GFT. The renamed language keeps GFT1, and the item caption follows the new name.
        Assert.Equal("0", CStr(Sql(catalog, "select count(*) from med_lang_locid where mll_lang_name = 'Kannda'")))
        Assert.StartsWith("GFT", CStr(Sql(catalog, "select mll_locale_id from med_lang_locid where mll_lang_name = 'Marathi'")))
        Assert.Equal("GFT1", Sql(catalog, "select mll_locale_id from med_lang_locid where mll_lang_name = 'Kannada'"))
        Assert.Equal("Kannada", Sql(catalog, "select muih_unicode_language from med_unicode_item_hdr where muih_item_code = 7"))
        Assert.Contains("Marathi", created)
    End Sub

    Private Sub TwoCustomers()
        ' Area 1 is named Central, and the second customer has an empty address line.
        Sql(catalog, "insert into med_area_code values (1, 'Central'); insert into med_customer_mast (mcm_cust_code, mcm_cust_name, mcm_cust_addr1, mcm_place, mcm_area_code) values (4408, 'Ravi Kumar', '12 Gandhi Road', 'Madurai', 1), (4409, 'Anita Das', '', 'Chennai', 1)")
        ' The rows with Mst_Fk 3 choose which customer columns become grid rows and give their
        ' captions. The col_listcol value for the area makes the grid show the area name rather
        ' than the code, as "Area=Central" confirms.
        Sql(catalog, "insert into Custom_Master_Attributes (Mst_Fk, col_index, col_name, col_caption, col_listcol) values (3, 1, 'mcm_cust_code', 'Code', ''), (3, 2, 'mcm_cust_name', 'Name', ''), (3, 3, 'mcm_place', 'Place', ''), (3, 4, 'mcm_area_code', 'Area', 'mac_name')")
    End Sub

    <Fact>
    Public Sub ACustomersRegionalNameIsSaved()
        TwoCustomers()
        Dim shown As New List(Of String)
        Using driver = New Dialogs().On("FrmCustomerMaster", Sub(form)
                                                                 Dim grid = Dialogs.Control(Of DataGridView)(form, "dgv_customermaster")
                                                                 ' Each row is recorded as its header caption and its
                                                                 ' value.
                                                                 shown.AddRange(grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.HeaderCell.Value & "=" & r.Cells(0).Value)))
                                                                 ' Row 1 is the Name row; its UnicodeInputvalue cell
                                                                 ' takes the regional name.
                                                                 grid.Rows(1).Cells("UnicodeInputvalue").Value = "ரவி"
                                                                 Dialogs.Control(Of Button)(form, "butSave").PerformClick()
                                                             End Sub)
            doc.ShowCustomerMaster(4408)
            ' A save that succeeds shows no message box here.
            Assert.Empty(driver.Messages)
        End Using
        Assert.Equal({"Code=4408", "Name=Ravi Kumar", "Place=Madurai", "Area=Central"}, shown)
        Assert.Equal("ரவி", Sql(catalog, "select mucm_cust_name from med_unicode_cust_master where mucm_cust_code = 4408"))
    End Sub

    <Fact>
    Public Sub ACustomerPickedFromTheListGetsItsRegionalName()
        TwoCustomers()
        Dim names As New List(Of String)
        Dim nameWidth, listWidth As Integer
        Using driver = New Dialogs().On("FrmCustomerMaster", Sub(form)
                                                                 Dim list = Dialogs.Control(Of DataGridView)(form, "dgv_custLov")
                                                                 names.AddRange(list.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(1).Value)))
                                                                 nameWidth = list.Columns(1).Width
                                                                 listWidth = list.ClientSize.Width
                                                                 ' Setting the current cell and then raising OnClick
                                                                 ' picks the second customer from the list, with no
                                                                 ' real mouse click.
                                                                 list.CurrentCell = list.Rows(1).Cells(1)
                                                                 Raise(list, "OnClick", EventArgs.Empty)
                                                                 Dialogs.Control(Of DataGridView)(form, "dgv_customermaster").Rows(1).Cells("UnicodeInputvalue").Value = "அனிதா"
                                                                 Dialogs.Control(Of Button)(form, "butSave").PerformClick()
                                                             End Sub)
            ' Code 0 opens the form with no customer chosen, so a customer has to be picked from
            ' the list.
            doc.ShowCustomerMaster(0)
            Assert.Empty(driver.Messages)
        End Using
        Assert.Equal({"Ravi Kumar", "Anita Das"}, names)
        ' The width must be within 10 pixels of the list's client width.
        Assert.InRange(nameWidth, listWidth - 10, listWidth) ' the names fill the list
        Assert.Equal("அனிதா", Sql(catalog, "select mucm_cust_name from med_unicode_cust_master where mucm_cust_code = 4409"))
    End Sub

    <Fact>
    Public Sub AnEditOfTheSameLengthIsNotDroppedOnPickingAnotherCustomer()
        TwoCustomers()
        ' The stored name has four characters, and the edit below also has four, so a change check
        ' based on length alone would miss it.
        Sql(catalog, "insert into med_unicode_cust_master (mucm_cust_code, mucm_cust_name) values (4409, 'abcd')")
        Using driver = New Dialogs().On("FrmCustomerMaster", Sub(form)
                                                                 Dim list = Dialogs.Control(Of DataGridView)(form, "dgv_custLov")
                                                                 list.CurrentCell = list.Rows(1).Cells(1)
                                                                 Raise(list, "OnClick", EventArgs.Empty)
                                                                 Dialogs.Control(Of DataGridView)(form, "dgv_customermaster").Rows(1).Cells("UnicodeInputvalue").Value = "abce"
                                                                 ' Picking another customer while an edit is unsaved
                                                                 ' must bring up the warning checked below. The
                                                                 ' queued OK answers that warning, and Yes answers
                                                                 ' the question the close button raises.
                                                                 list.CurrentCell = list.Rows(0).Cells(1)
                                                                 Raise(list, "OnClick", EventArgs.Empty)
                                                                 Dialogs.Control(Of Button)(form, "butClose").PerformClick()
                                                             End Sub).Answer(DialogResult.OK).Answer(DialogResult.Yes)
            doc.ShowCustomerMaster(0)
            Assert.Contains("Please Save entry then try again.", driver.Messages)
        End Using
    End Sub
End Class
