' Runs a grid editor where a user types regional-language captions next to the global captions of
' items, menus or companies, and saves them through the shared SQL Server connection glb_RLE_CON.
' Load builds every control in code, fills the Language menu from med_lang_locid and the keyboard
' menu from the installed input languages, then loads the view chosen by glb_RLE_EditorType (1
' item, 2 menu, 3 company). Editing column 2 flags a row; rowFilete narrows the bound DataView;
' ButSave_Click writes flagged rows with query templates held in globals. Focus handlers swap the
' input language so searches and dates are typed in English.
Imports System.Data.SqlClient
Friend Class FrmEditor
    ''' <summary>
    ''' Set once the form has closed; obj_FontNameToolStripMenuItem_Click reads it and then stops
    ''' writing the keyboard choice to the ini file.
    ''' </summary>
    Private isFormClose As Boolean
    ''' <summary>
    ''' False while the user edits, so DGV_CellValueChanged flags rows and records the font;
    ''' ButSave_Click sets it True when it writes its first flagged row, and cell changes are no
    ''' longer flagged or refreshed after that.
    ''' </summary>
    Private UdateProcess As Boolean = False
    ''' <summary>
    ''' Entries of the Language menu: one per med_lang_locid row, then a trailing "Create Language"
    ''' entry, each with its own index as Tag. It starts with one empty slot, which
    ''' posSupportLanguageList fills, grows and reuses when it reloads.
    ''' </summary>
    Private temp_obj_POSSupLangNameListToolStripMenuItem(0) As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Keyboard entries built by loadLanguageName; entry i always pairs with lstInstalledIL(i), and
    ''' every handler relies on this when it turns a Tag or a loop index into the input language to
    ''' activate.
    ''' </summary>
    Private temp_Obj_FontNameToolStripMenuItem(0) As System.Windows.Forms.ToolStripMenuItem
    Private lstInstalledIL As New List(Of System.Windows.Forms.InputLanguage)
    ''' <summary>
    ''' Language name read from the ini file at load, or the current input language's English name
    ''' when the file gives none; changFontForSearch checks it for "english".
    ''' </summary>
    Private CurrentFontName As String
    ''' <summary>
    ''' Default view of the last query result, bound to DGV. rowFilete sets its RowFilter, so DGV
    ''' row indexes always refer to the filtered rows only.
    ''' </summary>
    Private obj_dataview As DataView
#Region "Global Constants"
    ''' <summary>
    ''' Column positions in the Item view (editor type 1). They must match the column order that
    ''' glb_RLE_ViewQuery returns, because loadView, rowFilete, DGV_CellValueChanged and the save
    ''' loop reach columns only by position. In this layout the changed flag is at 6 and the font
    ''' name and id are at 7 and 8.
    ''' </summary>
    Private Const vwItemCodeSearch_ColIndex As Integer = 0
    Private Const vwItemGlobal_Caption_ColIndex As Integer = 1
    Private Const vwItemLocal_Caption_ColIndex As Integer = 2
    Private Const vwItemCreated_Date As Integer = 3
    Private Const vwItemPrimaryKey_ColIndex As Integer = 4
    Private Const vwItemUCItemCode_ColIndex As Integer = 5
    Private Const vwItemChanged_ColIndex As Integer = 6
    Private Const vwItemFont_Name_ColIndex As Integer = 7
    Private Const vwItemFont_Id_ColIndex As Integer = 8
    Private Const vwItemCreated_DateFilter As Integer = 9
    Private Const vwItemCode_ColIndex As Integer = 10 'changed for unable to FIND HAVE THE BARCODE issue on 16/03/2009
    Private Const vwItemTimeStampId As Integer = 11

    ''' <summary>
    ''' Menu view (editor type 2) has nine columns. The changed flag is at 5 and the font name and
    ''' id are at 6 and 7; the save loop and DGV_CellValueChanged use 5 for menus.
    ''' </summary>
    Private Const vwMenuCodeSearch_ColIndex As Integer = 0
    Private Const vwMenuGlobal_Caption_ColIndex As Integer = 1
    Private Const vwMenuLocal_Caption_ColIndex As Integer = 2
    Private Const vwMenuPrimaryKey_ColIndex As Integer = 3
    Private Const vwMenuUCMenuCode_ColIndex As Integer = 4
    Private Const vwMenuChanged_ColIndex As Integer = 5
    Private Const vwMenuFont_Name_ColIndex As Integer = 6
    Private Const vwMenuFont_Id_ColIndex As Integer = 7
    Private Const vwMenuCode_ColIndex As Integer = 8

    ''' <summary>
    ''' Company view (editor type 3): the time stamp comes before the changed flag, so the flag is
    ''' at 8 and the font name and id are at 5 and 6, unlike the Item layout.
    ''' </summary>
    Private Const vwCompanyCodeSearch_ColIndex As Integer = 0
    Private Const vwCompanyGlobal_Caption_ColIndex As Integer = 1
    Private Const vwCompanyLocal_Caption_ColIndex As Integer = 2
    Private Const vwCompanyPrimaryKey_ColIndex As Integer = 3
    Private Const vwCompanyUCCompanyCode_ColIndex As Integer = 4
    Private Const vwCompanyFont_Name_ColIndex As Integer = 5
    Private Const vwCompanyFont_Id_ColIndex As Integer = 6
    Private Const vwCompanyTimeStampId As Integer = 7
    Private Const vwCompanyChanged_ColIndex As Integer = 8
    Private Const vwCompanyCode_ColIndex As Integer = 9
#End Region
    ''' <summary>
    ''' Fills cmb_FontList with the name of every installed font family. Choosing one restyles only
    ''' the local caption column, through cmb_FontList_SelectedIndexChanged. It must run after Load
    ''' has created cmb_FontList.
    ''' </summary>
    Private Sub Loadfontlist()
        Try

            Dim installedFonts As New System.Drawing.Text.InstalledFontCollection
            Dim family As FontFamily
            Dim objFontFamilies As FontFamily() = installedFonts.Families

            For Each family In objFontFamilies
                cmb_FontList.Items.Add(family.Name)
            Next
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- Loadfontlist" + vbCrLf + ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Builds one keyboard entry per installed input language under
    ''' obj_SelectFontToolStripMenuItem. Each entry is named by its culture's LCID, captioned by the
    ''' culture's English name, and wired to obj_FontNameToolStripMenuItem_Click. lstInstalledIL
    ''' receives the languages in the same order, so entry and language share an index.
    ''' </summary>
    Private Sub loadLanguageName()
        Try
            '-------------------------For Font selection initilization and play language fonts------
            Dim intFontCount As Integer = 0
            ' Slot 0 exists before the loop with empty Text, so the first language fills it and
            ' each later one grows the array by one. With three installed languages the array ends
            ' at length 3, with indexes 0 to 2 and Tags 0, 1, 2.
            temp_Obj_FontNameToolStripMenuItem(intFontCount) = New ToolStripMenuItem
            Dim obj_Ini As IniFile = New IniFile
            CurrentFontName = obj_Ini.ReadIni(Application.StartupPath & "\GARVENEX_RegionalFont.ini", "RegFont", "FontName", "")
            ' An empty result means the file, section or key gave nothing (the default passed is
            ' ""), and the current input language is used instead.
            If CurrentFontName.Equals("") Then
                CurrentFontName = InputLanguage.CurrentInputLanguage.Culture.EnglishName
            End If
            For Each lang As InputLanguage In InputLanguage.InstalledInputLanguages
                If temp_Obj_FontNameToolStripMenuItem(intFontCount).Text <> "" Then
                    ReDim Preserve temp_Obj_FontNameToolStripMenuItem(temp_Obj_FontNameToolStripMenuItem.Length)
                    intFontCount += 1
                    temp_Obj_FontNameToolStripMenuItem(intFontCount) = New ToolStripMenuItem
                End If
                lstInstalledIL.Add(lang)
                With temp_Obj_FontNameToolStripMenuItem(intFontCount)
                    .DisplayStyle = ToolStripItemDisplayStyle.Text
                    .Dock = DockStyle.Fill
                    .Name = lang.Culture.LCID.ToString
                    .Text = lang.Culture.EnglishName()
                    .Tag = intFontCount
                    ' An entry is checked only when its English name equals CurrentFontName
                    ' exactly; if none does, no entry is checked, though the header still shows
                    ' CurrentFontName.
                    If CurrentFontName.Equals(lang.Culture.EnglishName) Then
                        .CheckState = System.Windows.Forms.CheckState.Checked
                    End If
                    AddHandler .Click, AddressOf obj_FontNameToolStripMenuItem_Click
                End With


                obj_SelectFontToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripMenuItem() {temp_Obj_FontNameToolStripMenuItem(intFontCount)})
                '-------------------------End fontMenu------------------------------
            Next
            ' The header text "Font {name}" is searched later, by Ctrl+N and by the rollback mode
            ' of changFontForSearch, to find the active entry, so this format must stay as it is.
            obj_SelectFontToolStripMenuItem.Text = "Font {" & CurrentFontName & "}"
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- loadLanguageName" + vbCrLf + ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' The flag is set first so no later keyboard click writes to the ini file. The input language
    ''' is then set to the first entry whose caption contains "english". Errors are ignored here
    ''' because the form is closing.
    ''' </summary>
    Private Sub FrmEditor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            isFormClose = True
            changFontForSearch(False, True)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Form-level shortcuts: Ctrl+N moves to the next keyboard entry, Ctrl+F focuses the search
    ''' box, F6 saves, and F12 or Esc asks to close.
    ''' </summary>
    Private Sub FrmEditor_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try
            If e.Control And e.KeyCode = Keys.N Then
                ' Ctrl+N clears every check first. The next loop finds the entry whose caption
                ' appears in the header and activates the one after it, wrapping round: with
                ' entries 0 to 2 and entry 2 active, i becomes 0. The switch runs through the same
                ' click handler as a user click, so it is also saved to the ini file.
                For i As Integer = 0 To temp_Obj_FontNameToolStripMenuItem.Length - 1
                    temp_Obj_FontNameToolStripMenuItem(i).CheckState = CheckState.Unchecked
                Next
                For i As Integer = 0 To temp_Obj_FontNameToolStripMenuItem.Length - 1
                    ' The header starts with "Font {", so a real match is found at position 6 or
                    ' later, and "> 0" accepts it.
                    If obj_SelectFontToolStripMenuItem.Text.IndexOf(temp_Obj_FontNameToolStripMenuItem(i).Text) > 0 Then
                        If i + 1 < temp_Obj_FontNameToolStripMenuItem.Length Then
                            ' The loop variable is moved to the next entry; this works only
                            ' because Exit For follows right after the switch.
                            i += 1
                        Else
                            i = 0
                        End If
                        obj_FontNameToolStripMenuItem_Click(temp_Obj_FontNameToolStripMenuItem(i), New EventArgs)
                        temp_Obj_FontNameToolStripMenuItem(i).CheckState = CheckState.Checked
                        Exit For
                    End If
                Next
            ElseIf e.Control And e.KeyCode = Keys.F Then
                Search.Focus()
            ElseIf e.KeyValue = 117 Then 'F6 SAVE
                ButSave_Click(ButSave, New EventArgs)
            ElseIf e.KeyValue = 123 Then 'F12
                ButCancel_Click(ButCancel, New EventArgs)
            ElseIf e.KeyValue = 27 Then 'ESC
                ButCancel_Click(ButCancel, New EventArgs)
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- FrmEditor_KeyDown" + vbCrLf + ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the whole layout in code. WinForms docks the last added control first, so the menu
    ''' strip, added after the panels, ends up topmost, then the record filter row, then the search
    ''' row. Panel_Middle, added first with Fill, takes whatever is left. Keep this order when
    ''' adding controls.
    ''' </summary>
    Private Sub FrmEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'core of load begins here
        Try
            isFormClose = False
            Dim groupBox As Label

            Panel_Middle = New Panel
            With Panel_Middle
                .Dock = DockStyle.Fill
            End With
            Me.Controls.Add(Panel_Middle)

            Panel_Bottom = New Panel
            With Panel_Bottom
                .Dock = DockStyle.Bottom
                .Size = New Size(Me.Size.Width, 50)
            End With
            Me.Controls.Add(Panel_Bottom)

            Panel_Top = New Panel
            With Panel_Top
                .Dock = DockStyle.Top
                .Size = New Size(Me.Size.Width, 40)
            End With
            Me.Controls.Add(Panel_Top)

            Panel_RecordFilter = New Panel
            With Panel_RecordFilter
                .Dock = DockStyle.Top
                .Size = New Size(261, 32)
            End With
            Me.Controls.Add(Panel_RecordFilter)


            ' The three editor-type entries. Item starts checked to match the Item view that Load
            ' opens at the end.
            obj_MenuToolStripMenuItem = New ToolStripMenuItem
            With obj_MenuToolStripMenuItem
                .DisplayStyle = ToolStripItemDisplayStyle.Text
                .Dock = DockStyle.Fill
                .Name = "MenuToolStripMenuItem"
                .Text = "Menu"
                .CheckState = System.Windows.Forms.CheckState.Unchecked
            End With
            obj_CompanyToolStripMenuItem = New ToolStripMenuItem
            With obj_CompanyToolStripMenuItem
                .DisplayStyle = ToolStripItemDisplayStyle.Text
                .Dock = DockStyle.Fill
                .Name = "CompanyToolStripMenuItem"
                .Text = "Company"
                .CheckState = System.Windows.Forms.CheckState.Unchecked
            End With
            obj_ItemToolStripMenuItem = New ToolStripMenuItem
            With obj_ItemToolStripMenuItem
                .DisplayStyle = ToolStripItemDisplayStyle.Text
                .Dock = DockStyle.Fill
                .Name = "ItemToolStripMenuItem"
                .Text = "Item"
                .CheckState = System.Windows.Forms.CheckState.Checked
            End With


            obj_POSSupportLangNameToolStripMenuItem = New ToolStripMenuItem
            With obj_POSSupportLangNameToolStripMenuItem
                .DisplayStyle = ToolStripItemDisplayStyle.Text
                .Text = "Language "
                .Dock = DockStyle.Fill
            End With

            ' The header of the editor-type menu shows the current type's caption; the click
            ' handlers copy the chosen entry's Text into it.
            obj_SelectedEditorTypeToolStripMenuItem = New ToolStripMenuItem
            With obj_SelectedEditorTypeToolStripMenuItem
                .DisplayStyle = ToolStripItemDisplayStyle.Text
                .Text = "Item"
                .Dock = DockStyle.Fill
                .DropDownItems.AddRange(New System.Windows.Forms.ToolStripMenuItem() {obj_ItemToolStripMenuItem, obj_MenuToolStripMenuItem, obj_CompanyToolStripMenuItem})
            End With

            obj_SelectFontToolStripMenuItem = New ToolStripMenuItem
            With obj_SelectFontToolStripMenuItem
                .DisplayStyle = ToolStripItemDisplayStyle.Text
                .Text = "Select the font"
                .Dock = DockStyle.Fill
            End With

            obj_MenuStrip = New MenuStrip
            With obj_MenuStrip
                .Dock = DockStyle.Top
                .BackColor = Color.SteelBlue
                .Items.AddRange(New System.Windows.Forms.ToolStripMenuItem() {obj_POSSupportLangNameToolStripMenuItem, obj_SelectedEditorTypeToolStripMenuItem, obj_SelectFontToolStripMenuItem})
            End With
            Me.Controls.Add(obj_MenuStrip)

            ' Record filter row: All, Mapped and Unmapped radio buttons and a modified-date range.
            ' Each change runs rowFilete again. All starts checked.
            RBShowAll = New RadioButton
            With RBShowAll
                .AutoSize = True
                .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(3, 5)
                .Name = "RBShowAll"
                .Size = New System.Drawing.Size(44, 24)
                .TabIndex = 0
                .TabStop = True
                .Text = "All"
                .UseVisualStyleBackColor = True
                .Checked = True
            End With
            Panel_RecordFilter.Controls.Add(RBShowAll)

            RBShowMapped = New RadioButton
            With RBShowMapped
                .AutoSize = True
                .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(53, 3)
                .Name = "RBShowMapped"
                .Size = New System.Drawing.Size(85, 24)
                .TabIndex = 1
                .TabStop = True
                .Text = "Mapped"
                .UseVisualStyleBackColor = True
            End With
            Panel_RecordFilter.Controls.Add(RBShowMapped)


            RBShowUnmapped = New RadioButton
            With RBShowUnmapped
                .AutoSize = True
                .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(144, 5)
                .Name = "RBShowUnmapped"
                .Size = New System.Drawing.Size(106, 24)
                .TabIndex = 2
                .TabStop = True
                .Text = "Unmapped"
                .UseVisualStyleBackColor = True
            End With
            Panel_RecordFilter.Controls.Add(RBShowUnmapped)

            chkModifiedDate = New CheckBox
            With chkModifiedDate
                .AutoSize = True
                .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(260, 6)
                .Name = "chkModifiedDate"
                .Size = New System.Drawing.Size(200, 24)
                .TabIndex = 3
                .TabStop = True
                .Checked = False
                .Text = "Item Modify: From Date"
            End With
            Panel_RecordFilter.Controls.Add(chkModifiedDate)


            ' The dd/MM/yyyy format affects display only; rowFilete reads the Value property. Both
            ' pickers stay disabled until chkModifiedDate is ticked.
            dtpFromModifiedDate = New DateTimePicker
            With dtpFromModifiedDate
                .AutoSize = True
                .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(455, 3)
                .Name = "dtpFromModifiedDate"
                .Size = New System.Drawing.Size(150, 20)
                .TabIndex = 4
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .TabStop = True
                .Enabled = False
            End With
            Panel_RecordFilter.Controls.Add(dtpFromModifiedDate)
            lblToModifiedDate = New Label
            With lblToModifiedDate
                .AutoSize = True
                .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(610, 6)
                .Name = "lblToModifiedDate"
                .Size = New System.Drawing.Size(80, 20)
                .Text = "To Date"
                .TabIndex = 5
                .TabStop = True
                .Enabled = True
            End With
            Panel_RecordFilter.Controls.Add(lblToModifiedDate)
            dtpToModifiedDate = New DateTimePicker
            With dtpToModifiedDate
                .AutoSize = True
                .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(680, 3)
                .Name = "dtpToModifiedDate"
                .Size = New System.Drawing.Size(150, 20)
                .TabIndex = 6
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .TabStop = True
                .Enabled = False
            End With
            Panel_RecordFilter.Controls.Add(dtpToModifiedDate)

            ' Multiline with AutoSize off lets the box take the full 40-pixel height of Panel_Top;
            ' Search_KeyDown suppresses Enter, so no line break gets into the filter text.
            Search = New TextBox
            With Search
                .BorderStyle = BorderStyle.FixedSingle
                .TextAlign = HorizontalAlignment.Left
                .Font = New Font("Microsoft Sans Serif", 15, FontStyle.Regular, GraphicsUnit.Point)
                .Multiline = True
                .Dock = DockStyle.Left
                .AutoSize = False
                .Size = New Size(600, Panel_Top.Size.Height)
            End With
            Panel_Top.Controls.Add(Search)


            ' The "Search" label is added after Search and also docked Left, so it docks first and
            ' sits at the left edge, with Search beside it.
            groupBox = New Label
            With groupBox
                .FlatStyle = System.Windows.Forms.FlatStyle.Flat
                .Dock = DockStyle.Left
                .AutoSize = False
                .Size = New Size(80, Panel_Top.Size.Height)
                .Text = "Search"
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold, GraphicsUnit.Point)
            End With
            Panel_Top.Controls.Add(groupBox)

            ' This checkbox mirrors the MULNG row of med_seq_mast; its CheckedChanged handler
            ' writes the user's changes back to that row.
            chkRemoveUnicodeConfiguration = New CheckBox
            With chkRemoveUnicodeConfiguration
                .Dock = DockStyle.Right
                .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(700, 0)
                .Name = "chkRemoveUnicodeConfiguration"
                .Size = New Size(500, Panel_Top.Size.Height)
                .TabStop = True
                .Text = "Enable unicode configuration"
            End With
            ' ExecuteScalar returns msqm_tran_slno of the MULNG row, and a value of 1 ticks the
            ' box. With no row the result is Nothing, which does not equal 1, so the box stays
            ' clear. Ticking here raises CheckedChanged, whose handler writes 1 back, the same
            ' value.
            Dim objCom As New SqlCommand("SELECT msqm_tran_slno FROM med_seq_mast WHERE msqm_tran_type = 'MULNG'", glb_RLE_CON)
            If objCom.ExecuteScalar = 1 Then
                chkRemoveUnicodeConfiguration.Checked = True
            Else
                chkRemoveUnicodeConfiguration.Checked = False
            End If
            Panel_Top.Controls.Add(chkRemoveUnicodeConfiguration)

            ' The keyboard menu is filled before the grid loads, because the focus handlers and
            ' Ctrl+N index into its entries and into lstInstalledIL.
            loadLanguageName()

            groupBox = New Label
            With groupBox
                .FlatStyle = System.Windows.Forms.FlatStyle.Flat
                .Dock = DockStyle.Right
                .Location = New System.Drawing.Point(500, 3)
                .AutoSize = False
                .Size = New Size(80, Panel_RecordFilter.Size.Height)
                .Text = "Select" & vbCrLf & "Font Style"
                .TextAlign = ContentAlignment.MiddleCenter
                .Font = New Font("Microsoft Sans Serif", 10, fontStyle, GraphicsUnit.Point)
                .Font = New Font("Microsoft Sans Serif", 10, fontStyle, GraphicsUnit.Point)
            End With
            Panel_RecordFilter.Controls.Add(groupBox)

            ' DropDownList style means only an installed family name can be chosen, so the Font
            ' built from it in cmb_FontList_SelectedIndexChanged receives a real family name.
            cmb_FontList = New System.Windows.Forms.ComboBox
            With cmb_FontList
                .AutoSize = True
                .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
                .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(700, 3)
                .Dock = DockStyle.Right
                .Name = "cmb_FontList"
                .Size = New System.Drawing.Size(150, 15)
                .TabStop = True
                .Text = "Select the font style"
            End With
            Panel_RecordFilter.Controls.Add(cmb_FontList)

            writeErrorLog("", "fonts loaded")
            Loadfontlist()
            writeErrorLog("", "after loading fonts")

            ' EditOnKeystroke lets typing start an edit in the caption cell directly. User row
            ' adding is off, so Rows.Count equals the filtered data rows, which the save loop
            ' counts on.
            DGV = New DataGridView
            With DGV
                .EditMode = DataGridViewEditMode.EditOnKeystroke
                .Dock = DockStyle.Fill
                .ColumnHeadersHeight = 40
                .RowTemplate.Height = 40
                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point)
                .BackgroundColor = Color.Honeydew
                .ShowEditingIcon = False
                .ShowRowErrors = False
                .ShowCellErrors = False
                .RowHeadersVisible = False
                With .ColumnHeadersDefaultCellStyle
                    .BackColor = Color.LightBlue
                    .ForeColor = Color.Black
                    .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
                End With
            End With
            Panel_Middle.Controls.Add(DGV)

            'Cancel button
            ButCancel = New Button
            ' ButCancel is added before ButSave and both are docked Left, so Save docks first and
            ' shows at the left, with Close beside it.
            With ButCancel
                .Text = "&Close [F12]"
                .Dock = DockStyle.Left
                .FlatStyle = FlatStyle.Flat
                .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold, GraphicsUnit.Point)
            End With


            ButSave = New Button
            With ButSave
                .Text = "&Save [F6]"
                .Dock = DockStyle.Left
                .FlatStyle = FlatStyle.Flat
                .Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold, GraphicsUnit.Point)
            End With
            Panel_Bottom.Controls.Add(ButCancel)
            Panel_Bottom.Controls.Add(ButSave)

            ' posSupportLanguageList sets glb_RLE_FilterMenuFontName from the checked language
            ' before the Item click handler runs editorCollectionQuery and loadView, because
            ' loadView puts that name into the view query.
            posSupportLanguageList()
            obj_ItemToolStripMenuItem_Click(obj_ItemToolStripMenuItem, New EventArgs)
            editorCollectionQuery()

            '-----------------------------Loading dataview
            loadView()
            ' This is set after loadView, so the ValueChanged refilter has a DataView to work on.
            ' The default range starts three months back.
            dtpFromModifiedDate.Value = DateAdd(DateInterval.Month, -3, Now)

            'Creation Preprint Dll started 
            CreatePreprintDll(True)

            ' When an item code is passed in, an empty result resets it to 0 and reloads the full
            ' Item list. Otherwise the filter row, the search row and the Menu and Company entries
            ' are hidden, so only that item can be edited.
            If glb_ItemCode > 0 Then
                If DGV.Rows.Count = 0 Then
                    glb_ItemCode = 0
                    editorCollectionQuery()
                    loadView()
                Else
                    Panel_RecordFilter.Visible = False
                    Panel_Top.Visible = False
                    obj_MenuToolStripMenuItem.Visible = False
                    obj_CompanyToolStripMenuItem.Visible = False
                End If
            End If

        Catch Ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- FrmEditor_Load" + vbCrLf + Ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub
    Private Sub loadView()
        Try
            DGV.DataSource = Nothing
            DGV.Refresh()
            Dim objDataAdapter As New SqlDataAdapter()
            Dim objDataset As New DataSet()
            ' Example: a language name O'Brien goes in as O''Brien, so the SQL literal stays
            ' closed where the template quotes the placeholder.
            Dim objCom As New SqlCommand(glb_RLE_ViewQuery.Replace("@languagename", If(glb_RLE_FilterMenuFontName, "").Replace("'", "''")), glb_RLE_CON)
            objDataAdapter.SelectCommand = objCom
            objDataAdapter.Fill(objDataset, "Create DataView")

            objDataAdapter.Dispose()
            objCom.Dispose()
            obj_dataview = New DataView
            obj_dataview = objDataset.Tables(0).DefaultView
            DGV.DataSource = obj_dataview
            With DGV
                ' In each layout only column 2, Local Caption, is writable. Codes, flags and font
                ' columns stay hidden and read-only, and DGV_CellValueChanged fills them. The date
                ' filter controls appear only for the Item view, since only it has the date filter
                ' column.
                If glb_RLE_EditorType = 2 Then

                    chkModifiedDate.Visible = False
                    dtpFromModifiedDate.Visible = False
                    dtpToModifiedDate.Visible = False
                    lblToModifiedDate.Visible = False

                    .Columns(vwMenuCodeSearch_ColIndex).HeaderText = "Code"
                    .Columns(vwMenuCodeSearch_ColIndex).Visible = True
                    .Columns(vwMenuCodeSearch_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    .Columns(vwMenuCodeSearch_ColIndex).Width = 100
                    .Columns(vwMenuCodeSearch_ColIndex).ReadOnly = True

                    .Columns(vwMenuGlobal_Caption_ColIndex).HeaderText = "Global Caption"
                    .Columns(vwMenuGlobal_Caption_ColIndex).Visible = True
                    .Columns(vwMenuGlobal_Caption_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwMenuGlobal_Caption_ColIndex).ReadOnly = True

                    .Columns(vwMenuLocal_Caption_ColIndex).HeaderText = "Local Caption"
                    .Columns(vwMenuLocal_Caption_ColIndex).Visible = True
                    .Columns(vwMenuLocal_Caption_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                    .Columns(vwMenuPrimaryKey_ColIndex).HeaderText = "PrimaryKey"
                    .Columns(vwMenuPrimaryKey_ColIndex).Visible = False
                    .Columns(vwMenuPrimaryKey_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwMenuPrimaryKey_ColIndex).ReadOnly = True

                    .Columns(vwMenuUCMenuCode_ColIndex).HeaderText = "Unicode Item Code"
                    .Columns(vwMenuUCMenuCode_ColIndex).Visible = False
                    .Columns(vwMenuUCMenuCode_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwMenuUCMenuCode_ColIndex).ReadOnly = True

                    .Columns(vwMenuChanged_ColIndex).HeaderText = "Changed"
                    .Columns(vwMenuChanged_ColIndex).Visible = False
                    .Columns(vwMenuChanged_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwMenuChanged_ColIndex).ReadOnly = True

                    .Columns(vwMenuFont_Name_ColIndex).HeaderText = "Font Name"
                    .Columns(vwMenuFont_Name_ColIndex).Visible = False
                    .Columns(vwMenuFont_Name_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwMenuFont_Name_ColIndex).ReadOnly = True

                    .Columns(vwMenuFont_Id_ColIndex).HeaderText = "Font ID"
                    .Columns(vwMenuFont_Id_ColIndex).Visible = False
                    .Columns(vwMenuFont_Id_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwMenuFont_Id_ColIndex).ReadOnly = True

                    .Columns(vwMenuCode_ColIndex).HeaderText = "Code"
                    .Columns(vwMenuCode_ColIndex).Visible = False
                    .Columns(vwMenuCode_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    .Columns(vwMenuCode_ColIndex).Width = 100
                    .Columns(vwMenuCode_ColIndex).ReadOnly = True

                ElseIf glb_RLE_EditorType = 1 Then

                    chkModifiedDate.Visible = True
                    dtpFromModifiedDate.Visible = True
                    dtpToModifiedDate.Visible = True
                    lblToModifiedDate.Visible = True

                    .Columns(vwItemCodeSearch_ColIndex).HeaderText = "Code"
                    .Columns(vwItemCodeSearch_ColIndex).Visible = True
                    .Columns(vwItemCodeSearch_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    .Columns(vwItemCodeSearch_ColIndex).Width = 100
                    .Columns(vwItemCodeSearch_ColIndex).ReadOnly = True

                    .Columns(vwItemGlobal_Caption_ColIndex).HeaderText = "Global Caption"
                    .Columns(vwItemGlobal_Caption_ColIndex).Visible = True
                    .Columns(vwItemGlobal_Caption_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwItemGlobal_Caption_ColIndex).ReadOnly = True

                    .Columns(vwItemLocal_Caption_ColIndex).HeaderText = "Local Caption"
                    .Columns(vwItemLocal_Caption_ColIndex).Visible = True
                    .Columns(vwItemLocal_Caption_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                    .Columns(vwItemCreated_Date).HeaderText = "Updated Date"
                    .Columns(vwItemCreated_Date).Visible = True
                    .Columns(vwItemCreated_Date).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    .Columns(vwItemCreated_Date).Width = 200
                    .Columns(vwItemCreated_Date).ReadOnly = True

                    .Columns(vwItemPrimaryKey_ColIndex).HeaderText = "PrimaryKey"
                    .Columns(vwItemPrimaryKey_ColIndex).Visible = False
                    .Columns(vwItemPrimaryKey_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwItemPrimaryKey_ColIndex).ReadOnly = True

                    .Columns(vwItemUCItemCode_ColIndex).HeaderText = "Unicode Item Code"
                    .Columns(vwItemUCItemCode_ColIndex).Visible = False
                    .Columns(vwItemUCItemCode_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwItemUCItemCode_ColIndex).ReadOnly = True

                    .Columns(vwItemChanged_ColIndex).HeaderText = "Changed"
                    .Columns(vwItemChanged_ColIndex).Visible = False
                    .Columns(vwItemChanged_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwItemChanged_ColIndex).ReadOnly = True

                    .Columns(vwItemFont_Name_ColIndex).HeaderText = "Font Name"
                    .Columns(vwItemFont_Name_ColIndex).Visible = False
                    .Columns(vwItemFont_Name_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwItemFont_Name_ColIndex).ReadOnly = True

                    .Columns(vwItemFont_Id_ColIndex).HeaderText = "Font ID"
                    .Columns(vwItemFont_Id_ColIndex).Visible = False
                    .Columns(vwItemFont_Id_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwItemFont_Id_ColIndex).ReadOnly = True

                    .Columns(vwItemCreated_DateFilter).HeaderText = "Created Date Filter"
                    .Columns(vwItemCreated_DateFilter).Visible = False
                    .Columns(vwItemCreated_DateFilter).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwItemCreated_DateFilter).ReadOnly = True

                    .Columns(vwItemCode_ColIndex).HeaderText = "Code"
                    .Columns(vwItemCode_ColIndex).Visible = False
                    .Columns(vwItemCode_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    .Columns(vwItemCode_ColIndex).Width = 100
                    .Columns(vwItemCode_ColIndex).ReadOnly = True

                    .Columns(vwItemTimeStampId).HeaderText = "Time Stamp"
                    .Columns(vwItemTimeStampId).Visible = False
                    .Columns(vwItemTimeStampId).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    .Columns(vwItemTimeStampId).Width = 100
                    .Columns(vwItemTimeStampId).ReadOnly = True

                ElseIf glb_RLE_EditorType = 3 Then

                    chkModifiedDate.Visible = False
                    dtpFromModifiedDate.Visible = False
                    dtpToModifiedDate.Visible = False
                    lblToModifiedDate.Visible = False

                    .Columns(vwCompanyCodeSearch_ColIndex).HeaderText = "Code"
                    .Columns(vwCompanyCodeSearch_ColIndex).Visible = True
                    .Columns(vwCompanyCodeSearch_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    .Columns(vwCompanyCodeSearch_ColIndex).Width = 100
                    .Columns(vwCompanyCodeSearch_ColIndex).ReadOnly = True

                    .Columns(vwCompanyGlobal_Caption_ColIndex).HeaderText = "Global Caption"
                    .Columns(vwCompanyGlobal_Caption_ColIndex).Visible = True
                    .Columns(vwCompanyGlobal_Caption_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwCompanyGlobal_Caption_ColIndex).ReadOnly = True

                    .Columns(vwCompanyLocal_Caption_ColIndex).HeaderText = "Local Caption"
                    .Columns(vwCompanyLocal_Caption_ColIndex).Visible = True
                    .Columns(vwCompanyLocal_Caption_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                    .Columns(vwCompanyPrimaryKey_ColIndex).HeaderText = "PrimaryKey"
                    .Columns(vwCompanyPrimaryKey_ColIndex).Visible = False
                    .Columns(vwCompanyPrimaryKey_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwCompanyPrimaryKey_ColIndex).ReadOnly = True

                    .Columns(vwCompanyUCCompanyCode_ColIndex).HeaderText = "Unicode Company Code"
                    .Columns(vwCompanyUCCompanyCode_ColIndex).Visible = False
                    .Columns(vwCompanyUCCompanyCode_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwCompanyUCCompanyCode_ColIndex).ReadOnly = True

                    .Columns(vwCompanyFont_Name_ColIndex).HeaderText = "Font Name"
                    .Columns(vwCompanyFont_Name_ColIndex).Visible = False
                    .Columns(vwCompanyFont_Name_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwCompanyFont_Name_ColIndex).ReadOnly = True

                    .Columns(vwCompanyFont_Id_ColIndex).HeaderText = "Font ID"
                    .Columns(vwCompanyFont_Id_ColIndex).Visible = False
                    .Columns(vwCompanyFont_Id_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwCompanyFont_Id_ColIndex).ReadOnly = True

                    .Columns(vwCompanyTimeStampId).HeaderText = "Time Stamp"
                    .Columns(vwCompanyTimeStampId).Visible = False
                    .Columns(vwCompanyTimeStampId).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    .Columns(vwCompanyTimeStampId).Width = 100
                    .Columns(vwCompanyTimeStampId).ReadOnly = True

                    .Columns(vwCompanyChanged_ColIndex).HeaderText = "Changed"
                    .Columns(vwCompanyChanged_ColIndex).Visible = False
                    .Columns(vwCompanyChanged_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(vwCompanyChanged_ColIndex).ReadOnly = True

                    .Columns(vwCompanyCode_ColIndex).HeaderText = "Code"
                    .Columns(vwCompanyCode_ColIndex).Visible = False
                    .Columns(vwCompanyCode_ColIndex).AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                    .Columns(vwCompanyCode_ColIndex).Width = 100
                    .Columns(vwCompanyCode_ColIndex).ReadOnly = True
                End If
            End With
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- loadView" + vbCrLf + ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1)
        End Try


    End Sub
    ''' <summary>
    ''' Search takes the panel width minus its left offset. For example, a panel 1000 wide with
    ''' Search at x=80, after the label, gives a width of 920. The event fires during Load before
    ''' Search exists, hence the Nothing check.
    ''' </summary>
    Private Sub Panel_Top_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel_Top.SizeChanged
        Try
            If Not Search Is Nothing Then
                Search.Size = New Size(Panel_Top.Size.Width - Search.Location.X, Panel_Top.Size.Height)
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Switches to English input while the user types a search.
    ''' </summary>
    Private Sub Search_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Search.GotFocus
        changFontForSearch(False, False)
    End Sub
    ''' <summary>
    ''' Chooses the active input language in three modes. setEnglish picks the first keyboard entry
    ''' whose caption contains "english" in any case. roolbackFont restores the entry named in the
    ''' font header. Otherwise the English entry is chosen unless CurrentFontName already mentions
    ''' English. Index i is used directly on lstInstalledIL, which relies on both lists being built
    ''' together. If no entry matches, the input language stays as it is.
    ''' </summary>
    Private Sub changFontForSearch(ByVal roolbackFont As Boolean, ByVal setEnglish As Boolean)
        Try
            If setEnglish Then
                For i As Integer = 0 To temp_Obj_FontNameToolStripMenuItem.Length - 1
                    If temp_Obj_FontNameToolStripMenuItem(i).Text.ToLower.IndexOf("english", 0) > -1 Then
                        InputLanguage.CurrentInputLanguage = lstInstalledIL(i)
                        Exit For
                    End If
                Next
            ElseIf roolbackFont Then
                For i As Integer = 0 To temp_Obj_FontNameToolStripMenuItem.Length - 1
                    If obj_SelectFontToolStripMenuItem.Text.IndexOf(temp_Obj_FontNameToolStripMenuItem(i).Text) > 0 Then
                        InputLanguage.CurrentInputLanguage = lstInstalledIL(i)
                        Exit For
                    End If
                Next
            Else
                If Not CurrentFontName.ToLower.IndexOf("english", 0) > 0 Then
                    For i As Integer = 0 To temp_Obj_FontNameToolStripMenuItem.Length - 1
                        If temp_Obj_FontNameToolStripMenuItem(i).Text.ToLower.IndexOf("english", 0) > -1 Then
                            InputLanguage.CurrentInputLanguage = lstInstalledIL(i)
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
               "Function :- changFontForSearch" + vbCrLf + ex.Message, _
               "GARVENEX Regional Language Editor", _
               MessageBoxButtons.OK, _
               MessageBoxIcon.Error, _
               MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Enter hands off to the grid: it selects the current row and its caption cell (column 2 in
    ''' all three layouts) and focuses DGV, so typing starts an edit there. Any other key switches
    ''' to English input again.
    ''' </summary>
    Private Sub Search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Search.KeyDown
        Try

            If e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                With DGV
                    If .Rows.Count > 0 Then
                        With .CurrentRow
                            .Selected = True
                            If glb_RLE_EditorType = 2 Then
                                .Cells(2).Selected = True
                            ElseIf glb_RLE_EditorType = 1 Then
                                .Cells(2).Selected = True
                            ElseIf glb_RLE_EditorType = 3 Then
                                .Cells(2).Selected = True
                            End If
                        End With
                        .Focus()
                    End If

                End With
            Else
                changFontForSearch(False, False)
            End If

        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- Search_KeyDown" + vbCrLf + ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' When focus leaves the search box, the language shown in the font header is restored for
    ''' caption entry.
    ''' </summary>
    Private Sub Search_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Search.LostFocus
        changFontForSearch(True, False)
    End Sub
    Private Sub Search_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Search.TextChanged

        Call rowFilete()

    End Sub
    ''' <summary>
    ''' Builds a DataView filter from the radio state, the search text and an optional date range.
    ''' The old filter is cleared first, so a failure leaves every row visible. Example for Item,
    ''' Mapped, search "ab", with Cn the name of column n: "(C2&lt;&gt;''  or C5&gt;0) and (C1 like
    ''' '%ab%' or C0 like '%ab%')"; ticking the date box adds " and (C9&gt;='from' and
    ''' C9&lt;='to+1')".
    ''' </summary>
    Private Sub rowFilete()
        Try

            Dim sWildChar As String
            Dim strQuery As String = ""
            Dim dateFilter As String
            ' Quotes are doubled for the DataView expression: "Ann's" becomes "Ann''s", so the
            ' like literal stays closed.
            Dim sSearchText As String = Search.Text.Replace("'", "''")
            sWildChar = " like '%"
            obj_dataview.RowFilter = strQuery
            ' Mapped means a non-empty caption or a unicode code above 0; Unmapped means an empty
            ' caption or a row changed in this session. For items and menus the paren stays open
            ' here and the code-column clause below closes it. For companies it closes here, and
            ' only the caption is searched.
            If RBShowAll.Checked = True Then
                If glb_RLE_EditorType = 2 Then
                    strQuery = "(" & DGV.Columns(1).Name & sWildChar & sSearchText & "%'" ' this is Menu Glob_Caption
                ElseIf glb_RLE_EditorType = 1 Then
                    strQuery = "(" & DGV.Columns(1).Name & sWildChar & sSearchText & "%'" 'only searching item glob_caption
                ElseIf glb_RLE_EditorType = 3 Then
                    strQuery = "(" & DGV.Columns(1).Name & sWildChar & sSearchText & "%'" & ")" 'this is for company glob_caption
                End If
            ElseIf RBShowMapped.Checked = True Then
                If glb_RLE_EditorType = 2 Then
                    strQuery = "(" & DGV.Columns(2).Name & "<>" & "'' or " & _
                        DGV.Columns(4).Name & ">" & "0) and (" & DGV.Columns(1).Name & sWildChar & sSearchText & "%'"
                ElseIf glb_RLE_EditorType = 1 Then
                    strQuery = "(" & DGV.Columns(2).Name & "<>" & "''  or " & _
                        DGV.Columns(5).Name & ">" & "0) and (" & DGV.Columns(1).Name & sWildChar & sSearchText & "%'"
                ElseIf glb_RLE_EditorType = 3 Then
                    strQuery = "(" & DGV.Columns(2).Name & "<>" & "'' ) and (" & DGV.Columns(1).Name & sWildChar & sSearchText & "%')"
                End If
            ElseIf RBShowUnmapped.Checked = True Then
                If glb_RLE_EditorType = 2 Then
                    strQuery = "(" & DGV.Columns(2).Name & "='' or " & DGV.Columns(5).Name & "=1) and (" & DGV.Columns(1).Name & sWildChar & sSearchText & "%'"
                ElseIf glb_RLE_EditorType = 1 Then
                    strQuery = "(" & DGV.Columns(2).Name & "='' or " & DGV.Columns(6).Name & "=1) and (" & DGV.Columns(1).Name & sWildChar & sSearchText & "%'"
                ElseIf glb_RLE_EditorType = 3 Then
                    strQuery = "(" & DGV.Columns(2).Name & " = '' ) and (" & DGV.Columns(1).Name & sWildChar & sSearchText & "%')"
                End If
            End If
            ' The code column (0) joins the search with "or", so a search can match either a
            ' global caption or a code.
            If glb_RLE_EditorType = 1 Then
                strQuery = strQuery & " or " & DGV.Columns(0).Name & sWildChar & sSearchText & "%')"
            ElseIf glb_RLE_EditorType = 2 Then
                strQuery = strQuery & " or " & DGV.Columns(0).Name & sWildChar & sSearchText & "%')"
            End If

            If glb_RLE_EditorType = 1 And chkModifiedDate.Checked = True Then
                dateFilter = " and (" + DGV.Columns(vwItemCreated_DateFilter).Name + ">='"
                dateFilter = dateFilter & CType(dtpFromModifiedDate.Value.Date, String)
                dateFilter = dateFilter + "' and " + DGV.Columns(vwItemCreated_DateFilter).Name + "<='"
                ' Example: with day D picked as the To date, adding one day makes the bound
                ' midnight after D, so rows stamped at any time on D pass.
                dateFilter = dateFilter & CType(dtpToModifiedDate.Value.Date.AddDays(1), String)
                dateFilter = dateFilter + "')"
                strQuery = strQuery + dateFilter
            End If

            ' strQuery is empty only for editor types other than 1 to 3; the filter then stays
            ' cleared.
            If strQuery <> "" Then
                obj_dataview.RowFilter = strQuery
            End If

        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- Search_TextChanged" + vbCrLf + ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' Asks before closing, with No as the default button; F12 and Esc also come here.
    ''' </summary>
    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        Try
            Dim mRes As DialogResult
            mRes = MessageBox.Show("Do you want to close the screen?", "Regional Language Editor", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If mRes = DialogResult.Yes Then
                Me.Close()
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- ButCancel_Click" + vbCrLf + ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Activates a keyboard entry. It unchecks all entries, sets the input language from
    ''' lstInstalledIL at the Tag index, gives the header the entry's LCID name and the text "Font
    ''' {English name}", and stores the name and Tag in the ini file so loadLanguageName preselects
    ''' it next time. DGV_CellValueChanged copies the header Text and Name into each edited row, so
    ''' rows record the choice in force when they were edited.
    ''' </summary>
    Private Sub obj_FontNameToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles obj_FontNameToolStripMenuItem.Click
        Try
            Dim selectItem As ToolStripMenuItem
            For i As Integer = 0 To temp_Obj_FontNameToolStripMenuItem.Length - 1
                temp_Obj_FontNameToolStripMenuItem(i).CheckState = CheckState.Unchecked
            Next
            selectItem = CType(sender, ToolStripMenuItem)
            InputLanguage.CurrentInputLanguage = lstInstalledIL(CType(selectItem.Tag, Integer))
            selectItem.CheckState = CheckState.Checked
            obj_SelectFontToolStripMenuItem.Name = selectItem.Name
            obj_SelectFontToolStripMenuItem.Text = "Font {" & selectItem.Text & "}"
            If Not isFormClose Then
                Dim obj_Ini As IniFile = New IniFile
                obj_Ini.writeIni(Application.StartupPath & "\GARVENEX_RegionalFont.ini", "RegFont", "FontName", selectItem.Text)
                obj_Ini.writeIni(Application.StartupPath & "\GARVENEX_RegionalFont.ini", "RegFont", "FontId", CType(selectItem.Tag, String))
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
               "Function :- obj_FontNameToolStripMenuItem_Click" + vbCrLf + ex.Message, _
               "GARVENEX Regional Language Editor", _
               MessageBoxButtons.OK, _
               MessageBoxIcon.Error, _
               MessageBoxDefaultButton.Button1)
        End Try


    End Sub

    ''' <summary>
    ''' Reacts only to edits in column 2. Writes to the flag and font columns raise this event again
    ''' but stop at the first check, which prevents recursion. For an edit with a non-Nothing value
    ''' while no save runs, it sets the row's changed flag to 1 and records the keyboard header in
    ''' the font columns of that layout.
    ''' </summary>
    Private Sub DGV_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        Try
            If glb_RLE_EditorType = 2 Then
                If e.ColumnIndex <> 2 Then
                    Exit Sub
                End If
            ElseIf glb_RLE_EditorType = 1 Then
                If e.ColumnIndex <> 2 Then
                    Exit Sub
                End If
            ElseIf glb_RLE_EditorType = 3 Then
                If e.ColumnIndex <> 2 Then
                    Exit Sub
                End If
            End If

            Dim grid As DataGridView = CType(sender, DataGridView)
            Dim index As Integer = e.RowIndex
            If index < 0 Then Exit Sub
            ' Menu uses flag 5, font text 6 and font id 7; Item uses 6, 7 and 8; Company uses 8, 5
            ' and 6. Example: editing an item caption while the header reads "Font {X}" stores
            ' "Font {X}" in column 7 and X's LCID name in column 8.
            If glb_RLE_EditorType = 2 Then
                If Not grid(2, index).Value Is Nothing Then
                    If UdateProcess = False Then
                        grid(5, index).Value = 1
                        grid(6, index).Value = obj_SelectFontToolStripMenuItem.Text.ToString
                        grid(7, index).Value = obj_SelectFontToolStripMenuItem.Name.ToString
                    End If
                End If
            ElseIf glb_RLE_EditorType = 1 Then


                If Not grid(2, index).Value Is Nothing Then
                    If UdateProcess = False Then
                        grid(6, index).Value = 1

                        grid(7, index).Value = obj_SelectFontToolStripMenuItem.Text.ToString
                        grid(8, index).Value = obj_SelectFontToolStripMenuItem.Name.ToString
                        ' For items, a row with unicode code 0 and an empty caption gets a white
                        ' caption cell; any other row gets Honeydew, the grid's background colour.
                        If grid(5, index).Value = 0 And grid(2, index).Value.ToString = "" Then
                            grid.Rows(index).Cells(2).Style.BackColor = Color.White
                        Else
                            grid.Rows(index).Cells(2).Style.BackColor = Color.Honeydew

                        End If
                    End If
                End If
            ElseIf glb_RLE_EditorType = 3 Then
                If Not grid(2, index).Value Is Nothing Then
                    If UdateProcess = False Then
                        grid(8, index).Value = 1

                        grid(5, index).Value = obj_SelectFontToolStripMenuItem.Text.ToString
                        grid(6, index).Value = obj_SelectFontToolStripMenuItem.Name.ToString
                    End If
                End If
            End If
            ' The grid is refreshed so the edit and the new flag and font values show at once;
            ' this is skipped while a save is running.
            If Not UdateProcess Then
                DGV.RefreshEdit()
                DGV.Refresh()
            End If


        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
               "Function :- DGV_CellValueChanged" + vbCrLf + ex.Message, _
               "GARVENEX Regional Language Editor", _
               MessageBoxButtons.OK, _
               MessageBoxIcon.Error, _
               MessageBoxDefaultButton.Button1)
        End Try

    End Sub
    ''' <summary>
    ''' Switches to the Menu editor: checks this entry, unchecks the others, clears the search, sets
    ''' glb_RLE_EditorType to 2, then rebuilds the query and reloads the view. Clearing Search runs
    ''' rowFilete against the old view before the reload.
    ''' </summary>
    Private Sub obj_MenuToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles obj_MenuToolStripMenuItem.Click
        Try
            Dim selectItem As ToolStripMenuItem
            selectItem = CType(sender, ToolStripMenuItem)
            selectItem.CheckState = CheckState.Checked
            obj_ItemToolStripMenuItem.CheckState = CheckState.Unchecked
            obj_CompanyToolStripMenuItem.CheckState = CheckState.Unchecked
            Search.Text = ""
            obj_SelectedEditorTypeToolStripMenuItem.Text = selectItem.Text
            glb_RLE_EditorType = 2
            editorCollectionQuery()
            loadView()
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
           "Function :- obj_MenuToolStripMenuItem_Click" + vbCrLf + ex.Message, _
           "GARVENEX Regional Language Editor", _
           MessageBoxButtons.OK, _
           MessageBoxIcon.Error, _
           MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Switches to the Company editor (type 3) in the same steps as the Menu handler; loadView then
    ''' hides the date filter controls.
    ''' </summary>
    Private Sub obj_CompanyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles obj_CompanyToolStripMenuItem.Click
        Try
            Dim selectItem As ToolStripMenuItem
            selectItem = CType(sender, ToolStripMenuItem)
            selectItem.CheckState = CheckState.Checked
            obj_ItemToolStripMenuItem.CheckState = CheckState.Unchecked
            obj_MenuToolStripMenuItem.CheckState = CheckState.Unchecked
            Search.Text = ""
            obj_SelectedEditorTypeToolStripMenuItem.Text = selectItem.Text
            glb_RLE_EditorType = 3
            editorCollectionQuery()
            loadView()

        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
           "Function :- obj_CompanyToolStripMenuItem_Click" + vbCrLf + ex.Message, _
           "GARVENEX Regional Language Editor", _
           MessageBoxButtons.OK, _
           MessageBoxIcon.Error, _
           MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Switches to the Item editor (type 1); Load also calls it directly. DoEvents handles pending
    ''' window messages before the query runs.
    ''' </summary>
    Private Sub obj_ItemToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles obj_ItemToolStripMenuItem.Click
        Try
            Dim selectItem As ToolStripMenuItem
            selectItem = CType(sender, ToolStripMenuItem)
            selectItem.CheckState = CheckState.Checked
            obj_CompanyToolStripMenuItem.CheckState = CheckState.Unchecked
            obj_MenuToolStripMenuItem.CheckState = CheckState.Unchecked
            Search.Text = ""
            obj_SelectedEditorTypeToolStripMenuItem.Text = selectItem.Text
            glb_RLE_EditorType = 1
            Application.DoEvents()
            editorCollectionQuery()
            loadView()
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
           "Function :- obj_ItemToolStripMenuItem_Click" + vbCrLf + ex.Message, _
           "GARVENEX Regional Language Editor", _
           MessageBoxButtons.OK, _
           MessageBoxIcon.Error, _
           MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Saves after a confirmation that defaults to No. It ends the pending edit, shows only mapped
    ''' rows, and writes each flagged row by insert or update. For companies it then deletes stored
    ''' records whose caption is empty, marks the chosen language as active, and closes the form.
    ''' </summary>
    Private Sub ButSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButSave.Click
        Try
            If MessageBox.Show("Do you wish to save records?", _
                                "Record Save", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question, _
                                MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
            ' Mono's DataView filters a row still being edited by its old values, so the current
            ' row's edit is ended first; else the Mapped filter below drops it unsaved (the only
            ' row when one item is opened).
            BindingContext(obj_dataview).EndCurrentEdit()
            ' The Mapped filter makes the loop visit only rows with a caption or a unicode code.
            ' That filter ignores the changed column, so zeroing flags during the loop does not
            ' remove rows from the view mid-iteration. Rows whose caption was cleared and that
            ' have no unicode code are not in this view.
            RBShowMapped.Checked = True
            rowFilete()
            Dim primaryKey As String = ""

            UdateProcess = False
            Dim index As Integer
            With DGV
                Dim IsMapped As Integer
                For index = 0 To .Rows.Count - 1
                    ' IsMapped is the changed-flag column of the current layout: 5 for menus, 6
                    ' for items, 8 for companies.
                    If glb_RLE_EditorType = 2 Then
                        IsMapped = 5
                    ElseIf glb_RLE_EditorType = 1 Then
                        IsMapped = 6
                    ElseIf glb_RLE_EditorType = 3 Then
                        IsMapped = 8
                    End If
                    ' The Nothing check comes first; the flag is then compared with 1 by late
                    ' binding.
                    If Not .Item(IsMapped, index).Value Is Nothing AndAlso .Item(IsMapped, index).Value = 1 Then

                        Dim unicodeCaption_8Forma As String = ""

                        Dim englishCaption_Hexadecimal As String = ""
                        Dim normalCaption As String = ""
                        Dim insertCode As String = ""
                        Dim englishCaption As String = ""
                        Dim UnicodeCaption_Data As String = ""
                        Dim langName As String = ""
                        Dim fontID As String = ""

                        ' The flag is zeroed before the row is written. With UdateProcess True,
                        ' DGV_CellValueChanged does nothing more for the rest of the save.
                        UdateProcess = True
                        .Item(IsMapped, index).Value = 0
                        If glb_RLE_EditorType = 2 Then
                            normalCaption = .Item(vwMenuGlobal_Caption_ColIndex, index).Value.ToString
                            insertCode = .Item(vwMenuCode_ColIndex, index).Value.ToString
                            primaryKey = .Item(vwMenuPrimaryKey_ColIndex, index).Value.ToString
                            UnicodeCaption_Data = .Item(vwMenuLocal_Caption_ColIndex, index).Value.ToString
                            fontID = .Item(vwMenuFont_Name_ColIndex, index).Value.ToString
                            langName = .Item(vwMenuFont_Id_ColIndex, index).Value.ToString
                        ElseIf glb_RLE_EditorType = 1 Then
                            normalCaption = .Item(vwItemGlobal_Caption_ColIndex, index).Value.ToString
                            insertCode = .Item(vwItemCode_ColIndex, index).Value.ToString
                            primaryKey = .Item(vwItemPrimaryKey_ColIndex, index).Value.ToString
                            UnicodeCaption_Data = .Item(vwItemLocal_Caption_ColIndex, index).Value.ToString
                            fontID = .Item(vwItemFont_Name_ColIndex, index).Value.ToString
                            langName = .Item(vwItemFont_Id_ColIndex, index).Value.ToString
                        ElseIf glb_RLE_EditorType = 3 Then
                            normalCaption = .Item(vwCompanyGlobal_Caption_ColIndex, index).Value.ToString
                            insertCode = .Item(vwCompanyCode_ColIndex, index).Value.ToString
                            primaryKey = .Item(vwCompanyPrimaryKey_ColIndex, index).Value.ToString
                            UnicodeCaption_Data = .Item(vwCompanyLocal_Caption_ColIndex, index).Value.ToString
                            fontID = .Item(vwCompanyFont_Name_ColIndex, index).Value.ToString
                            langName = .Item(vwCompanyFont_Id_ColIndex, index).Value.ToString
                        End If


                        unicodeCaption_8Forma = ""
                        englishCaption_Hexadecimal = ""

                        ' The hex and UNI8 forms are computed only for a non-blank caption; a
                        ' blank caption leaves both as "", and they go into the template empty.
                        If Not UnicodeCaption_Data.Trim.Equals("") Then
                            englishCaption_Hexadecimal = vbGARVENEXDll.getHexCode(UnicodeCaption_Data)
                            unicodeCaption_8Forma = vbGARVENEXDll.getUNI8Format(UnicodeCaption_Data)
                        End If


                        englishCaption = obj_SelectFontToolStripMenuItem.Text

                        Dim saveCode As String = ""
                        ' The record check query, keyed by primary key, decides the action. No row
                        ' and a non-blank caption means insert; an existing row means update, even
                        ' with a blank caption; no row and a blank caption means nothing is
                        ' written.
                        Dim sQuery As String = glb_RLE_RecordCheckQuery.Replace("@primarykey", primaryKey.Replace("'", "''"))
                        Dim objCom As New SqlCommand(sQuery, glb_RLE_CON)
                        Dim objreader As SqlDataReader = objCom.ExecuteReader
                        If Not objreader.HasRows And Not UnicodeCaption_Data.Trim.Equals("") Then
                            ' ToUnicodeTemplate runs on the template before the placeholders are
                            ' filled, so text typed into a caption cannot become an N marker.
                            saveCode = ToUnicodeTemplate(glb_RLE_InsertQuery).Replace("@regcaption", UnicodeCaption_Data.Replace("'", "''"))
                            saveCode = saveCode.Replace("@normalcaption", normalCaption.Replace("'", "''"))
                            saveCode = saveCode.Replace("@hexcode", englishCaption_Hexadecimal)
                            saveCode = saveCode.Replace("@langname", If(glb_RLE_FilterMenuFontName, "").Replace("'", "''"))
                            saveCode = saveCode.Replace("@unicaption8formate", unicodeCaption_8Forma.Replace("'", "''"))
                            saveCode = saveCode.Replace("@insertcode", insertCode.Replace("'", "''"))
                            saveCode = saveCode.Replace("@primarykey", primaryKey.Replace("'", "''"))
                        ElseIf objreader.HasRows Then
                            saveCode = ToUnicodeTemplate(glb_RLE_UpdateQuery).Replace("@regcaption", UnicodeCaption_Data.Replace("'", "''"))
                            saveCode = saveCode.Replace("@normalcaption", normalCaption.Replace("'", "''"))
                            saveCode = saveCode.Replace("@hexcode", englishCaption_Hexadecimal)
                            saveCode = saveCode.Replace("@unicaption8formate", unicodeCaption_8Forma.Replace("'", "''"))
                            saveCode = saveCode.Replace("@langname", If(glb_RLE_FilterMenuFontName, "").Replace("'", "''"))
                            saveCode = saveCode.Replace("@insertcode", insertCode.Replace("'", "''"))
                            saveCode = saveCode.Replace("@primarykey", primaryKey.Replace("'", "''"))
                        End If
                        ' The reader is closed before the write, because a SqlConnection without
                        ' multiple active result sets cannot run another command while a reader is
                        ' open on it.
                        objreader.Close()

                        If Not saveCode.Equals("") Then
                            Dim objcom1 As New SqlCommand(saveCode, glb_RLE_CON)
                            objcom1.ExecuteNonQuery()
                        End If

                    End If

                Next

            End With
            ' The filter is removed so the company pass and the grid after saving see every row.
            obj_dataview.RowFilter = ""

            '----This is used for only Comapany
            If glb_RLE_EditorType = 3 Then
                Dim deleteCode As String = ""
                Dim sQuery As String = ""
                Dim objreader As SqlDataReader
                Dim objCom As SqlCommand
                For index = 0 To DGV.Rows.Count - 1
                    If DGV.Item(vwCompanyLocal_Caption_ColIndex, index).Value & "" = "" Then
                        primaryKey = CType(DGV.Item(vwCompanyPrimaryKey_ColIndex, index).Value, String)
                        sQuery = glb_RLE_RecordCheckQuery.Replace("@primarykey", If(primaryKey, "").Replace("'", "''"))
                        objCom = New SqlCommand(sQuery, glb_RLE_CON)
                        objreader = objCom.ExecuteReader
                        If objreader.HasRows Then
                            deleteCode = glb_RLE_DeleteQuery.Replace("'@@", "N'").Replace("@primarykey", If(primaryKey, "").Replace("'", "''"))
                        End If
                        objreader.Close()
                        If Not deleteCode.Equals("") Then
                            Dim objcom1 As New SqlCommand(deleteCode, glb_RLE_CON)
                            objcom1.ExecuteNonQuery()
                        End If
                    End If
                Next
            End If

            ' After the rows are written, the chosen language is marked active and the MULNG flag
            ' is set, then the form closes. If any step throws, the message shows and the form
            ' stays open; rows already written stay written.
            updateLanguageName()
            MessageBox.Show("Saved successfully.", "Save", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- ButSave_Click" + vbCrLf + ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    Private Shared Function ToUnicodeTemplate(ByVal template As String) As String
        Return template.Replace("'@@", "N'").Replace("'@regcaption", "N'@regcaption")
    End Function
    ''' <summary>
    ''' Fills the Language menu from med_lang_locid. It reuses existing slots and adds one only when
    ''' a row needs it, then puts "Create Language" in the slot after the last language. Example:
    ''' three languages fill slots 0 to 2, with "Create Language" at 3. After a fourth is created,
    ''' slot 3 is relabelled with it and slot 4 is added for "Create Language".
    ''' </summary>
    Private Sub posSupportLanguageList()
        Try
            Dim sQuery As String = ""
            ' Product code 1 reads mll_installed into both flag columns; codes 2 and 3 read the
            ' default menu and default printing flags. Any other code leaves the query empty and
            ' returns before building the menu.
            Select Case glb_RLE_ProductCode
                Case 1
                    sQuery = "select mll_lang_name as langName,mll_installed as installed,mll_installed as installed1 from med_lang_locid"
                Case 2
                    sQuery = "select mll_lang_name as langName,mll_default_menu as installed,mll_default_printing as installed1 from med_lang_locid"
                Case 3
                    sQuery = "select mll_lang_name as langName,mll_default_menu as installed,mll_default_printing as installed1 from med_lang_locid"
            End Select
            If sQuery.Trim.Equals("") Then Exit Sub
            Dim objCom As New SqlCommand(sQuery, glb_RLE_CON)
            Dim ObjReader As SqlDataReader = objCom.ExecuteReader
            Dim intLocCount As Integer = 0
            Dim strlangName As String
            Dim blnInstalled As Integer
            Dim blnInstalled1 As Integer
            ' Slot 0 gets its item and click handler only once; on a reload it already exists, so
            ' the handler is not attached twice.
            If temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount) Is Nothing Then
                temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount) = New ToolStripMenuItem
                AddHandler temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount).Click, AddressOf obj_POSSupLangNameListToolStripMenuItem_Click
                obj_POSSupportLangNameToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripMenuItem() {temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount)})
            End If
            While ObjReader.Read
                strlangName = ObjReader("langName").ToString()
                blnInstalled = Val(ObjReader("installed").ToString()) ' a NULL flag counts as 0
                blnInstalled1 = Val(ObjReader("installed1").ToString())
                If temp_obj_POSSupLangNameListToolStripMenuItem.Length - 1 < intLocCount Then
                    ReDim Preserve temp_obj_POSSupLangNameListToolStripMenuItem(temp_obj_POSSupLangNameListToolStripMenuItem.Length)
                    temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount) = New ToolStripMenuItem
                    AddHandler temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount).Click, AddressOf obj_POSSupLangNameListToolStripMenuItem_Click
                    obj_POSSupportLangNameToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripMenuItem() {temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount)})
                End If
                With temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount)
                    .DisplayStyle = ToolStripItemDisplayStyle.Text
                    .Dock = DockStyle.Fill
                    .Name = strlangName
                    .Text = strlangName
                    .Tag = intLocCount
                    ' An entry is checked only when both flags are 1. If several rows qualify, the
                    ' last one sets the header and glb_RLE_FilterMenuFontName.
                    If blnInstalled = 1 And blnInstalled1 = 1 Then
                        .Checked = True
                        obj_POSSupportLangNameToolStripMenuItem.Name = temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount).Name
                        obj_POSSupportLangNameToolStripMenuItem.Text = "Language {" & temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount).Text & "}"
                        glb_RLE_FilterMenuFontName = temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount).Name
                    End If
                End With
                intLocCount = intLocCount + 1
            End While
            ObjReader.Close()

            ' The trailing "Create Language" entry uses the same grow-or-reuse rule, so it always
            ' sits right after the last language.
            If temp_obj_POSSupLangNameListToolStripMenuItem.Length - 1 < intLocCount Then
                ReDim Preserve temp_obj_POSSupLangNameListToolStripMenuItem(temp_obj_POSSupLangNameListToolStripMenuItem.Length)
                temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount) = New ToolStripMenuItem
                AddHandler temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount).Click, AddressOf obj_POSSupLangNameListToolStripMenuItem_Click
                obj_POSSupportLangNameToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripMenuItem() {temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount)})
            End If
            With temp_obj_POSSupLangNameListToolStripMenuItem(intLocCount)
                .DisplayStyle = ToolStripItemDisplayStyle.Text
                .Dock = DockStyle.Fill
                .Name = "Create Language"
                .Text = "Create Language"
                .Tag = intLocCount
                .Checked = False
            End With

        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- posSupportLanguageList" + vbCrLf + ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' Handles every Language menu entry. "Create Language" opens FrmNewLanguage with English
    ''' input, restores the keyboard language afterwards, and rebuilds the list; the rebuild
    ''' re-checks the entry whose stored flags are set. Any other entry becomes the selected
    ''' language for queries and saves.
    ''' </summary>
    Private Sub obj_POSSupLangNameListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles obj_POSSupLangNameListToolStripMenuItem.Click
        Try

            Dim selectItem As ToolStripMenuItem
            For i As Integer = 0 To temp_obj_POSSupLangNameListToolStripMenuItem.Length - 1
                temp_obj_POSSupLangNameListToolStripMenuItem(i).CheckState = CheckState.Unchecked
            Next
            selectItem = CType(sender, ToolStripMenuItem)
            If selectItem.Name.Trim.Equals("Create Language") Then
                changFontForSearch(False, False)
                Dim obj_frmNewLanguage As New FrmNewLanguage
                obj_frmNewLanguage.ShowDialog()
                obj_frmNewLanguage = Nothing
                changFontForSearch(True, False)
                Call posSupportLanguageList()
                Exit Sub
            End If
            selectItem.CheckState = CheckState.Checked
            glb_RLE_FilterMenuFontName = selectItem.Name
            obj_POSSupportLangNameToolStripMenuItem.Name = selectItem.Name
            obj_POSSupportLangNameToolStripMenuItem.Text = "Language {" & selectItem.Text & "}"
            ' Only the Menu view reloads at once. For Item and Company the new name applies at the
            ' next loadView and at save.
            If glb_RLE_EditorType = 2 Then
                obj_MenuToolStripMenuItem_Click(obj_MenuToolStripMenuItem, New EventArgs)
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
               "Function :- obj_POSSupLangNameListToolStripMenuItem_Click" + vbCrLf + ex.Message, _
               "GARVENEX Regional Language Editor", _
               MessageBoxButtons.OK, _
               MessageBoxIcon.Error, _
               MessageBoxDefaultButton.Button1)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the active flags on every med_lang_locid row, then sets them on the row whose name
    ''' matches the selected language, so only that name is flagged. It then makes sure the MULNG
    ''' row has msqm_tran_slno 1: it inserts the row when none exists, otherwise updates it, which
    ''' matches the checkbox built in Load.
    ''' </summary>
    Private Sub updateLanguageName()
        Try
            Dim objCom As SqlCommand
            Dim objCountCom As SqlCommand
            Dim updateCode As String = ""
            Dim updateCode1 As String = ""
            Select Case glb_RLE_ProductCode
                Case 1
                    updateCode = "update med_lang_locid set mll_installed=0"
                    updateCode1 = "update med_lang_locid set mll_installed=1 where mll_lang_name=@langname"
                Case 2

                    updateCode = "update med_lang_locid set mll_default_menu=0,mll_default_printing=0"
                    updateCode1 = "update med_lang_locid set mll_default_menu=1,mll_default_printing=1 where mll_lang_name=@langname"
                Case 3
                    updateCode = "update med_lang_locid set mll_default_menu=0,mll_default_printing=0"
                    updateCode1 = "update med_lang_locid set mll_default_menu=1,mll_default_printing=1 where mll_lang_name=@langname"
            End Select


            If Not updateCode.Trim.Equals("") Then
                objCom = New SqlCommand(updateCode, glb_RLE_CON)
                objCom.ExecuteNonQuery()
            End If
            If Not updateCode1.Trim.Equals("") Then
                objCom = New SqlCommand(updateCode1, glb_RLE_CON)
                ' The name goes in as a parameter; Nothing is sent as an empty string.
                objCom.Parameters.AddWithValue("@langname", If(glb_RLE_FilterMenuFontName, ""))
                objCom.ExecuteNonQuery()

            End If

            updateCode = ""
            objCountCom = New SqlCommand("select count(*) from med_seq_mast where msqm_tran_type = 'mulng'", glb_RLE_CON)
            ' A count of 0 means no MULNG row yet, so one is inserted with sequence number 1.
            If objCountCom.ExecuteScalar() = 0 Then
                updateCode = "INSERT INTO med_seq_mast(msqm_tran_slno,msqm_tran_date,msqm_tran_year,msqm_tran_tag,msqm_tran_type,msqm_compid,msqm_diviid)" &
                             "VALUES(1,GETDATE(),year(getdate()) ,'A','MULNG',0,0)"
            Else
                updateCode = "UPDATE med_seq_mast SET msqm_tran_slno = 1 WHERE msqm_tran_type = 'MULNG'"
            End If

            objCom = New SqlCommand(updateCode, glb_RLE_CON)
            objCom.ExecuteNonQuery()

            objCountCom.Dispose()
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
               "Function :- obj_POSSupLangNameListToolStripMenuItem_Click" + vbCrLf + ex.Message, _
               "GARVENEX Regional Language Editor", _
               MessageBoxButtons.OK, _
               MessageBoxIcon.Error, _
               MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' Each radio click runs the filter again with the new mapping mode and the current search
    ''' text.
    ''' </summary>
    Private Sub RBShowAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBShowAll.Click
        rowFilete()
    End Sub

    Private Sub RBShowMapped_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBShowMapped.Click
        rowFilete()
    End Sub

    Private Sub RBShowUnmapped_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBShowUnmapped.Click
        rowFilete()
    End Sub

    ''' <summary>
    ''' An empty handler stops DataGridView from showing its default error dialog; bad cell values
    ''' are dropped without a message.
    ''' </summary>
    Private Sub DGV_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGV.DataError

    End Sub

    ''' <summary>
    ''' Acts only on the caption cell and only when rows exist, since CurrentCell is needed. Delete
    ''' sets the cell to Nothing. Ctrl+V with no other modifier pastes the clipboard text. Each
    ''' change raises CellValueChanged, which then applies its own flagging rules.
    ''' </summary>
    Private Sub DGV_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DGV.KeyDown
        Dim selectGrid As DataGridView
        selectGrid = CType(sender, DataGridView)
        If selectGrid.Rows.Count = 0 Then
            Exit Sub
        End If
        If glb_RLE_EditorType = 1 Then
            If DGV.CurrentCell.ColumnIndex <> 2 Then
                Exit Sub
            End If
        ElseIf glb_RLE_EditorType = 2 Then
            If DGV.CurrentCell.ColumnIndex <> 2 Then
                Exit Sub
            End If
        ElseIf glb_RLE_EditorType = 3 Then
            If DGV.CurrentCell.ColumnIndex <> 2 Then
                Exit Sub
            End If
        End If

        If e.KeyCode = Keys.Delete Then
            DGV.CurrentCell.Value = Nothing
        ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.V Then
            DGV.CurrentCell.Value = Clipboard.GetText
        End If

    End Sub

    ''' <summary>
    ''' Ticking the box enables both pickers and adds the date range to the filter; clearing it
    ''' disables them and drops the range.
    ''' </summary>
    Private Sub chkModifiedDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkModifiedDate.CheckedChanged
        Dim selectItem As CheckBox
        selectItem = CType(sender, CheckBox)
        If selectItem.Checked = True Then
            dtpFromModifiedDate.Enabled = True
            dtpToModifiedDate.Enabled = True
        Else
            dtpFromModifiedDate.Enabled = False
            dtpToModifiedDate.Enabled = False
        End If
        rowFilete()
    End Sub

    ''' <summary>
    ''' Ticking writes msqm_tran_slno = 1 for MULNG. Clearing asks first: Yes writes 0, No ticks the
    ''' box again. That re-tick re-enters this handler, which writes 1; the outer call then has an
    ''' empty query and returns.
    ''' </summary>
    Private Sub chkRemoveUnicodeConfiguration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRemoveUnicodeConfiguration.CheckedChanged
        Try
            Dim m_sql_command As SqlCommand
            Dim selectItem As CheckBox
            selectItem = CType(sender, CheckBox)
            Dim sQuery As String = ""
            If selectItem.Checked = True Then
                sQuery = "UPDATE med_seq_mast SET msqm_tran_slno = 1 WHERE msqm_tran_type = 'MULNG'"
            Else
                If MsgBox("Do you really want to remove the unicode configuration?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
                    sQuery = "UPDATE med_seq_mast SET msqm_tran_slno = 0 WHERE msqm_tran_type = 'MULNG'"
                Else
                    selectItem.Checked = True
                End If
            End If

            If sQuery.Trim.Equals("") Then Exit Sub
            m_sql_command = New SqlCommand(sQuery, glb_RLE_CON)
            m_sql_command.ExecuteNonQuery()
            m_sql_command.Dispose()
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
                "Function :- chkRemoveUnicodeConfiguration_CheckedChanged" + vbCrLf + ex.Message, _
                "GARVENEX Regional Language Editor", _
                MessageBoxButtons.OK, _
                MessageBoxIcon.Error, _
                MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Date pickers take English input while focused and restore the chosen keyboard language when
    ''' focus leaves.
    ''' </summary>
    Private Sub dtpFromModifiedDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromModifiedDate.GotFocus
        changFontForSearch(False, False)
    End Sub

    Private Sub dtpFromModifiedDate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromModifiedDate.LostFocus
        changFontForSearch(True, False)
    End Sub

    ''' <summary>
    ''' A new From date refilters at once; this also fires when Load sets the default date.
    ''' </summary>
    Private Sub dtpFromModifiedDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpFromModifiedDate.ValueChanged
        rowFilete()
    End Sub

    Private Sub dtpToModifiedDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpToModifiedDate.GotFocus
        changFontForSearch(False, False)
    End Sub

    Private Sub dtpToModifiedDate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpToModifiedDate.LostFocus
        changFontForSearch(True, False)
    End Sub

    Private Sub dtpToModifiedDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpToModifiedDate.ValueChanged
        rowFilete()
    End Sub

    ''' <summary>
    ''' Once the form is shown, the keyboard language named in the font header is restored for
    ''' caption entry.
    ''' </summary>
    Private Sub FrmEditor_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        changFontForSearch(True, False)
    End Sub

    ''' <summary>
    ''' Only the local caption column (2) gets the chosen family, at 16 points with the fontStyle
    ''' value used as it stands; the other columns keep the grid font.
    ''' </summary>
    Private Sub cmb_FontList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_FontList.SelectedIndexChanged
        Try
            DGV.Columns(2).DefaultCellStyle.Font = New Font(cmb_FontList.SelectedItem.ToString(), 16.0!, fontStyle)
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + _
          "Function :- cmb_FontList_SelectedIndexChanged" & vbCrLf & _
          "Error :- " & ex.Message, _
           "GARVENEX Regional Language Editor", _
           MessageBoxButtons.OK, _
           MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        End Try
    End Sub

End Class
