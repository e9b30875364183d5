Imports System.Data.SqlClient
Public Class FrmCustomerMaster
    ''' <summary>
    ''' SQL text that Load picks by glb_RLE_ProductCode and setLovList runs. Its result must contain
    ''' a column for every name in fieldProperties columns 0 and 1, because displayMasterdata looks
    ''' up the list's cells by those names.
    ''' </summary>
    Dim lovQuery As String
    ''' <summary>
    ''' SQL text that Load picks alongside lovQuery. setMFWAttribute runs it and adds one editor row
    ''' for each returned row, in col_index order, so it decides which fields the user can edit.
    ''' </summary>
    Dim mfw_Attribute As String
    ''' <summary>
    ''' Default view of the table that setLovList fills, and the data source of dgv_custLov. Setting
    ''' RowFilter on it, as Load and dvFilter do, changes which customers the list shows. Each
    ''' setLovList call replaces it with a new view, which drops any filter set before.
    ''' </summary>
    Dim obj_dataview As DataView
    ''' <summary>
    ''' Field map with one row per editable field. Column 0 is the list column holding the English
    ''' value, column 1 is the Unicode column both read from the list and written by the insert, and
    ''' column 2 is "1" when the field is mandatory and "0" otherwise. Load resizes it with ReDim
    ''' for each product code.
    ''' </summary>
    Dim fieldProperties(,) As String = New String(1, 3) {}
    ''' <summary>
    ''' One menu item per installed input language, grown by loadLanguageName. Item i has Tag i and
    ''' matches lstInstalledIL(i), so an item's index or Tag selects its language.
    ''' </summary>
    Dim temp_Obj_FontNameToolStripMenuItem(0) As ToolStripMenuItem
    ''' <summary>
    ''' Top menu entry created in Load. Its Text has the form "Font {name}", and changFontForSearch
    ''' searches that Text to find which language to restore.
    ''' </summary>
    Private WithEvents obj_SelectFontToolStripMenuItem As ToolStripMenuItem
    Private WithEvents obj_FontNameToolStripMenuItem As ToolStripMenuItem
    ''' <summary>
    ''' Language name read from the ini file. When the ini gives an empty value it is the English
    ''' name of the input language active at load time.
    ''' </summary>
    Dim CurrentFontName As String
    ''' <summary>
    ''' Installed input languages in the same order as the menu items, so both are indexed by one
    ''' number.
    ''' </summary>
    Dim lstInstalledIL As New List(Of InputLanguage)
    ''' <summary>
    ''' Set True by FormClosed. The language menu handler writes the ini file only while this is
    ''' False.
    ''' </summary>
    Dim isFormClose As Boolean
    ''' <summary>
    ''' Keeps dvFilter from showing its "Please Save" message twice. When dvFilter unchecks
    ''' cbModifyDate, CheckedChanged calls dvFilter again, and that nested call sees this flag,
    ''' skips the message and clears the flag.
    ''' </summary>
    Dim dvFilterMessageAlreadyShow As Boolean
    ''' <summary>
    ''' Cleared at the start of saveCustomer and set only after the commit. butSave_Click_2 closes
    ''' the form only when it is True.
    ''' </summary>
    Dim IsSaved As Boolean
    ''' <summary>
    ''' Font name that setLocalFontForSetting reads, for product code 1 only. While it is empty
    ''' (Nothing compares equal to ""), the Close button asks before closing.
    ''' </summary>
    Dim DefaultFont As String
    ''' <summary>
    ''' Path from the same settings row. BTNkeyboard_Click_1 passes it to Process.Start.
    ''' </summary>
    Dim KeyboardPath As String

    ''' <summary>
    ''' Fills the customer list. Runs lovQuery on glb_RLE_CON, keeps the first table's default view
    ''' in obj_dataview and binds dgv_custLov to it. Load calls it, and so does saveCustomer after a
    ''' commit so the new Unicode values show. If the query fails, the message is shown and the list
    ''' stays unbound, because DataSource was cleared first.
    ''' </summary>
    Sub setLovList()
        Try
            'in case of form load we bind the customer name as per the filter which is comming from  3(A/M/U) so if we call this fucntion from refresh then data grid did not refersh because filter is already filtered data so we need to clear the assign in case of refresh
            dgv_custLov.DataSource = Nothing
            dgv_custLov.Refresh()
            'if we use the local data view in sub routine then it is give the shared effect to global Variable so we creating temparary dataview
            Dim obj_ds As New DataSet
            Dim cmd As New SqlCommand(lovQuery, glb_RLE_CON)
            Dim data As New SqlDataAdapter
            data.SelectCommand = cmd
            ' The DataSet is new, so the table filled here under that name is Tables(0).
            data.Fill(obj_ds, "Create DataView")
            data.Dispose()
            cmd.Dispose()
            obj_dataview = New DataView
            ' The new view has no RowFilter, so any search or mapped filter applied earlier is
            ' gone until dvFilter runs again.
            obj_dataview = obj_ds.Tables(0).DefaultView
            With dgv_custLov
                ' Rows.Clear is allowed here only because DataSource was set to Nothing above. A
                ' bound grid refuses to clear its rows.
                .Rows.Clear()
                .RowTemplate.Height = 30
                .ReadOnly = True
                .AllowUserToDeleteRows = False
                .AllowUserToAddRows = False
                .ShowEditingIcon = False
                .RowHeadersVisible = False
                .ColumnHeadersVisible = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                ' Binding makes one column per result column, named after it, which is what
                ' displayMasterdata's lookup by name depends on.
                .DataSource = obj_dataview
                ' Column 1 is the customer name in every lovQuery. The other columns stay bound
                ' but hidden, because displayMasterdata reads them by name from the current row.
                ' Fill is set once they are hidden: Mono does not widen a Fill column when the
                ' columns beside it are hidden later, and the names stayed 5 pixels wide.
                For index As Integer = 0 To .ColumnCount - 1
                    If Not index = 1 Then .Columns(index).Visible = False
                Next
                .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- setLovList" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the editor grid: six fixed columns and one row per row returned by mfw_Attribute.
    ''' Each row is matched by name against fieldProperties to fill its hidden name and mandatory
    ''' cells. Load must set mfw_Attribute and fieldProperties before calling it, and
    ''' displayMasterdata must run after it, because that method reads the hidden cells.
    ''' </summary>
    Private Sub setMFWAttribute()
        Try
            Dim sqlComm As New SqlCommand(mfw_Attribute, glb_RLE_CON)
            Dim dataAdp As New SqlDataAdapter
            Dim ds As New DataSet
            dataAdp.SelectCommand = sqlComm
            dataAdp.Fill(ds, "Create DataView")
            dataAdp.Dispose()
            sqlComm.Dispose()
            ' build the view based on the dataset returned by executing the SP to 
            ' retrieve meta data 
            Dim obj_mfwAttributeView As DataView
            Dim obj_drv As DataRow
            obj_mfwAttributeView = New DataView
            obj_mfwAttributeView = ds.Tables(0).DefaultView
            With dgv_customermaster
                .RowTemplate.Height = 30
                .AllowUserToDeleteRows = False
                .AllowUserToAddRows = False
                .ShowEditingIcon = False
                .ColumnHeadersVisible = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
                .RowHeadersWidth = 150
                ' Columns created by setting ColumnCount are text box columns, which the
                ' DirectCast below depends on.
                .ColumnCount = 6
                ' Clearing the rows first means a second call rebuilds the rows instead of adding
                ' to them.
                .Rows.Clear()
                .ShowEditingIcon = False
                ' Column 0 shows the English value read-only and column 1 takes the Unicode input.
                ' Columns 2 to 5 stay hidden and hold the list column name, the Unicode column
                ' name, the stored Unicode value and the mandatory flag.
                .Columns(0).Name = "EnglishValue"
                .Columns(0).Visible = True
                .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Columns(0).Width = 300
                .Columns(0).ReadOnly = True
                .Columns(1).Name = "UnicodeInputvalue"
                .Columns(1).Visible = True
                ' The input cell accepts at most 300 typed characters.
                DirectCast(Me.dgv_customermaster.Columns(1), DataGridViewTextBoxColumn).MaxInputLength = 300
                .Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                ' The hidden columns are made as narrow as a column may be: .NET takes a width of 0 as
                ' the minimum, Mono refuses it.
                .Columns(2).Name = "MasterFieldName"
                .Columns(2).Visible = False
                .Columns(2).Width = .Columns(2).MinimumWidth
                .Columns(2).ReadOnly = True
                .Columns(3).Name = "UnicodeFieldName"
                .Columns(3).Visible = False
                .Columns(3).Width = .Columns(3).MinimumWidth
                .Columns(3).ReadOnly = True
                .Columns(4).Name = "UnicodeOldValue"
                .Columns(4).Visible = False
                .Columns(4).Width = .Columns(4).MinimumWidth
                .Columns(4).ReadOnly = True
                .Columns(5).Name = "Mandatory"
                .Columns(5).Visible = False
                .Columns(5).Width = .Columns(5).MinimumWidth
                .Columns(5).ReadOnly = True
            End With
            Dim caption As String
            Dim columnName As String
            Dim listCol As String
            Dim index As Integer
            ' The row header shows col_caption. The name matched against fieldProperties is
            ' col_listcol when that is non-empty, and col_name otherwise. For example, the queries
            ' ask for 'mcm_area_code' while the field map lists the area as 'mac_name', so the
            ' area row can only match through its col_listcol.
            For Each row As DataRowView In obj_mfwAttributeView
                obj_drv = row.Row
                caption = obj_drv.Item("col_caption").ToString()
                columnName = obj_drv.Item("col_name").ToString()
                listCol = obj_drv.Item("col_listcol").ToString()
                If Not listCol.Equals("") Then columnName = listCol
                With dgv_customermaster
                    ' Rows.Add returns the new row's index, which the lines below use.
                    index = dgv_customermaster.Rows.Add()
                    .Rows(index).HeaderCell.Value = caption
                    ' Value cells start empty. displayMasterdata fills them once a customer is
                    ' chosen.
                    .Rows(index).Cells("EnglishValue").Value = Nothing
                    .Rows(index).Cells("UnicodeInputvalue").Value = Nothing
                    .Rows(index).Cells("UnicodeOldValue").Value = Nothing
                    ' UBound of a two-dimensional array gives the upper bound of the first
                    ' dimension, so this walks the field map rows. The comparison ignores case,
                    ' and the first matching row wins.
                    For index1 As Integer = 0 To UBound(fieldProperties)
                        If fieldProperties(index1, 0).ToLower().Equals(columnName.ToLower()) Then
                            .Rows(index).Cells("MasterFieldName").Value = fieldProperties(index1, 0).ToString()
                            .Rows(index).Cells("UnicodeFieldName").Value = fieldProperties(index1, 1).ToString()
                            .Rows(index).Cells("Mandatory").Value = fieldProperties(index1, 2).ToString()
                            Exit For
                        End If
                    Next
                    ' The code row stays read-only. saveCustomer and the cell click checks read
                    ' Rows(0).Cells(1) as the customer code, which holds only when the attribute
                    ' query returns the code row first.
                    If columnName.ToLower().Equals("mcm_cust_code") Or columnName.ToLower().Equals("code") Then
                        .Rows(index).Cells("UnicodeInputvalue").ReadOnly = True
                    End If
                End With
            Next
            ' Puts the cursor on the input cell of the second row. With fewer than two rows this
            ' throws, and the catch shows the message.
            dgv_customermaster.CurrentCell = dgv_customermaster(1, 1)
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- setMFWAttribute" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first installed language row, keeps its font and keyboard path, shows the font on
    ''' the menu and the path on the keyboard button, and sets the input column to that font at size
    ''' 16. Load calls it only for product code 1, after loadLanguageName, so this menu text
    ''' replaces the one loadLanguageName set.
    ''' </summary>
    Private Sub setLocalFontForSetting()
        Try
            Dim ds As New DataSet
            Dim cmd As New SqlCommand("SELECT TOP 1 MLL_LANG_NAME ,MLL_FONT as font,MLL_KEYBOARD_PATH as keyboardpath FROM MED_LANG_LOCID WHERE MLL_INSTALLED = 1", glb_RLE_CON)
            Dim data As New SqlDataAdapter
            data.SelectCommand = cmd
            data.Fill(ds, "Create DataView")
            data.Dispose()
            cmd.Dispose()
            Dim dt As DataTable = ds.Tables(0)
            ' With no row, DefaultFont and KeyboardPath keep their earlier values. On first load
            ' those are Nothing, which counts as "" in the test below, so nothing is changed.
            If dt.Rows.Count <> 0 Then
                DefaultFont = dt.Rows(0).Item("font").ToString()
                KeyboardPath = dt.Rows(0).Item("keyboardpath").ToString()
            End If
            If DefaultFont <> "" Then
                ' changFontForSearch later searches this Text for installed language names to
                ' decide which input language to restore.
                obj_SelectFontToolStripMenuItem.Text = "Font {" + DefaultFont + "}"
                If KeyboardPath <> "" Then BTNkeyboard.Text = KeyboardPath
                With dgv_customermaster
                    .Columns(1).DefaultCellStyle.Font = New Drawing.Font(DefaultFont, 16, FontStyle.Regular)
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- setMFWAttribute" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub


    ''' <summary>
    ''' Marks the form as closing, then switches to an English input language, so the language menu
    ''' handler writes nothing to the ini file from here on.
    ''' </summary>
    Private Sub FrmCustomerMaster_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            'Roll back the font after coming to the Customer Filter
            isFormClose = True
            changFontForSearch(False, True)
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- FrmCustomerMaster_FormClosed" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Escape and F12 go through the Close button's handler, so the close confirmation still
    ''' applies. F6 saves and F7 clears with a confirmation.
    ''' </summary>
    Private Sub FrmCustomerMaster_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyValue = Keys.Escape Then
            butClose_Click_1(butClose, New EventArgs)
        ElseIf e.KeyValue = Keys.F12 Then
            butClose_Click_1(butClose, New EventArgs)
        ElseIf e.KeyValue = Keys.F6 Then
            butSave_Click_2(butSave, New EventArgs)
        ElseIf e.KeyValue = Keys.F7 Then
            butClear_Click(butClear, New EventArgs)
        End If
    End Sub


    ''' <summary>
    ''' Chooses the field map and both queries by glb_RLE_ProductCode, builds the font menu, then
    ''' runs loadLanguageName, setMFWAttribute, setLovList and, for product code 1,
    ''' setLocalFontForSetting, in that order. When glb_CustomerCode names a customer that is in the
    ''' list, the form opens on that one customer, with the filter and search hidden and the
    ''' window's control box off.
    ''' </summary>
    Private Sub FrmCustomerMaster_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            isFormClose = False
            dtp_FromDate.Enabled = False
            dtp_ToDate.Enabled = False
            ' Panel_Filter.Tag records the last filter applied: "0" at load, "1" for all, "2" for
            ' mapped, "3" for unmapped. dvFilter reads it to put the radio buttons back when it
            ' refuses to filter.
            Panel_Filter.Tag = "0" ' case of search textsearch is have value
            dvFilterMessageAlreadyShow = False
            Dim dtScreenAttribute As New DataTable
            ' Three fixed fields (code, name, area), plus one for each optional field enabled in
            ' med_config. The sum becomes the upper bound of the ReDim below. For example, if two
            ' of the four keys have mc_Value 0, the count is 2 and lstCount is 5, so rows 0 to 5
            ' exist and rows 0 to 4 are filled.
            Dim lstCount As Integer = 3
            Select Case glb_RLE_ProductCode
                Case 1
                    '[mcm_cust_code,mcm_cust_name,mcm_area_code,mcm_cust_addr1,mcm_cust_addr2,mcm_addr3,mcm_place]
                    Dim cmdAttribute As New SqlCommand("select count(*) from med_config where mc_screencode = 477  and mc_KeyValue in (1,2,5,6) and mc_Value = 0", glb_RLE_CON)
                    ' ExecuteScalar returns an Object, and the count is converted to Integer as it
                    ' is added.
                    lstCount += cmdAttribute.ExecuteScalar
                    cmdAttribute.Dispose()
                    ' Ordering by key makes rows 0 to 3 hold keys 1, 2, 5 and 6 in that order,
                    ' which the four checks below assume. Each check also tests the key itself.
                    ' With fewer than four rows, indexing a missing row throws, and the catch
                    ' reports it.
                    cmdAttribute = New SqlCommand("select mc_keyvalue,mc_Value from med_config where mc_screencode = 477  and mc_KeyValue in (1,2,5,6)  order by 1", glb_RLE_CON)
                    Dim adp As New SqlDataAdapter
                    adp.SelectCommand = cmdAttribute
                    adp.Fill(dtScreenAttribute)
                    adp.Dispose()
                    cmdAttribute.Dispose()
                    If dtScreenAttribute.Rows.Count <> 0 Then
                        ' Indexes 0 to 2 hold the fixed fields. lstCount is reset below and then
                        ' names the next free row.
                        ReDim fieldProperties(lstCount, 3)
                        fieldProperties(0, 0) = "mcm_cust_code"
                        fieldProperties(0, 1) = "mucm_cust_code"
                        fieldProperties(0, 2) = "1"
                        fieldProperties(1, 0) = "mcm_cust_name"
                        fieldProperties(1, 1) = "mucm_cust_name"
                        fieldProperties(1, 2) = "1"
                        fieldProperties(2, 0) = "mac_name"
                        fieldProperties(2, 1) = "mucm_cust_area"
                        fieldProperties(2, 2) = "0"
                        lstCount = 3
                        ' The IN list is left open here. Each enabled optional field adds its
                        ' quoted name, and the last step closes the list and adds the ordering.
                        mfw_Attribute = "select col_caption,col_name,col_listcol from Custom_Master_Attributes where Mst_Fk=3 and (COL_NAME in('mcm_cust_code','mcm_cust_name','mcm_area_code'"
                        ' Keys 1, 2, 5 and 6 enable address 1, address 2, address 3 and place,
                        ' each only when its mc_Value is 0.
                        If dtScreenAttribute.Rows(0).Item("mc_keyvalue") = 1 And dtScreenAttribute.Rows(0).Item("mc_Value") = 0 Then
                            fieldProperties(lstCount, 0) = "mcm_cust_addr1"
                            fieldProperties(lstCount, 1) = "mucm_cust_addr1"
                            fieldProperties(lstCount, 2) = "0"
                            mfw_Attribute = mfw_Attribute + ",'mcm_cust_addr1'"
                            lstCount += 1
                        End If
                        If dtScreenAttribute.Rows(1).Item("mc_keyvalue") = 2 And dtScreenAttribute.Rows(1).Item("mc_Value") = 0 Then
                            fieldProperties(lstCount, 0) = "mcm_cust_addr2"
                            fieldProperties(lstCount, 1) = "mucm_cust_addr2"
                            fieldProperties(lstCount, 2) = "0"
                            mfw_Attribute = mfw_Attribute + ",'mcm_cust_addr2'"
                            lstCount += 1
                        End If
                        If dtScreenAttribute.Rows(2).Item("mc_keyvalue") = 5 And dtScreenAttribute.Rows(2).Item("mc_Value") = 0 Then
                            fieldProperties(lstCount, 0) = "mcm_addr3"
                            fieldProperties(lstCount, 1) = "mucm_cust_addr3"
                            fieldProperties(lstCount, 2) = "0"
                            mfw_Attribute = mfw_Attribute + ",'mcm_addr3'"
                            lstCount += 1
                        End If
                        ' Place is the last optional field, so lstCount is not advanced after it.
                        If dtScreenAttribute.Rows(3).Item("mc_keyvalue") = 6 And dtScreenAttribute.Rows(3).Item("mc_Value") = 0 Then
                            fieldProperties(lstCount, 0) = "mcm_place"
                            fieldProperties(lstCount, 1) = "mucm_cust_place"
                            fieldProperties(lstCount, 2) = "0"
                            mfw_Attribute = mfw_Attribute + ",'mcm_place'"
                        End If
                        mfw_Attribute = mfw_Attribute + ")) order by col_index"
                        ' The list selects every address column whatever the config says, so any
                        ' subset of fields can be looked up by name. isnull turns a missing
                        ' mucm_cust_name into '', which is the value the Mapped and Unmapped
                        ' filters compare with. createddate is the later of the created and
                        ' updated times, used by the date filter.
                        lovQuery = "select a.mcm_cust_code , a.mcm_cust_name ,a.mcm_cust_addr1 ,a.mcm_cust_addr2 ,a.mcm_addr3 ,a.mcm_place ,b.mac_name,c.mucm_cust_code,isnull(c.mucm_cust_name,'') as mucm_cust_name,c.mucm_cust_addr1,c.mucm_cust_addr2,c.mucm_cust_addr3,c.mucm_cust_area,c.mucm_cust_place,case when a.mcm_created_dt_time<a.mcm_updated_dt_time then a.mcm_updated_dt_time else a.mcm_created_dt_time end as createddate from med_customer_mast as a with(nolock) inner join med_area_code as b with(nolock) on b.mac_code=a.mcm_area_code left join med_unicode_cust_master as c with(nolock) on c.mucm_cust_code=a.mcm_cust_code "
                    Else
                        ' No config rows, so all seven fields are shown. Bounds of 7 give eight
                        ' rows, of which rows 0 to 6 are filled.
                        ReDim fieldProperties(7, 3)
                        'Customer Code
                        fieldProperties(0, 0) = "mcm_cust_code"
                        fieldProperties(0, 1) = "mucm_cust_code"
                        fieldProperties(0, 2) = "1"
                        'Customer Name
                        fieldProperties(1, 0) = "mcm_cust_name"
                        fieldProperties(1, 1) = "mucm_cust_name"
                        fieldProperties(1, 2) = "1"

                        'Customer addr1
                        fieldProperties(2, 0) = "mcm_cust_addr1"
                        fieldProperties(2, 1) = "mucm_cust_addr1"
                        fieldProperties(2, 2) = "0"
                        'CustomeraAdd2
                        fieldProperties(3, 0) = "mcm_cust_addr2"
                        fieldProperties(3, 1) = "mucm_cust_addr2"
                        fieldProperties(3, 2) = "0"
                        '3rd Add
                        fieldProperties(4, 0) = "mcm_addr3"
                        fieldProperties(4, 1) = "mucm_cust_addr3"
                        fieldProperties(4, 2) = "0"
                        'place add
                        fieldProperties(5, 0) = "mcm_place"
                        fieldProperties(5, 1) = "mucm_cust_place"
                        fieldProperties(5, 2) = "0"
                        'Area Add
                        fieldProperties(6, 0) = "mac_name"
                        fieldProperties(6, 1) = "mucm_cust_area"
                        fieldProperties(6, 2) = "0"

                        lovQuery = "select a.mcm_cust_code , a.mcm_cust_name ,a.mcm_cust_addr1 ,a.mcm_cust_addr2 ,a.mcm_addr3 ,a.mcm_place ,b.mac_name,c.mucm_cust_code,isnull(c.mucm_cust_name,'') as mucm_cust_name,c.mucm_cust_addr1,c.mucm_cust_addr2,c.mucm_cust_addr3,c.mucm_cust_area,c.mucm_cust_place,case when a.mcm_created_dt_time<a.mcm_updated_dt_time then a.mcm_updated_dt_time else a.mcm_created_dt_time end as createddate from med_customer_mast as a with(nolock) inner join med_area_code as b with(nolock) on b.mac_code=a.mcm_area_code left join med_unicode_cust_master as c with(nolock) on c.mucm_cust_code=a.mcm_cust_code "
                        mfw_Attribute = "select col_caption,col_name,col_listcol from Custom_Master_Attributes where Mst_Fk=3 and (COL_NAME in('mcm_cust_code','mcm_cust_name','mcm_cust_addr1','mcm_cust_addr2','mcm_addr3','mcm_place','mcm_area_code')) order by col_index"
                    End If
                ' Same layout as product code 1 without the config lookup. Address 3 is read from
                ' mcm_cust_addr3, and createddate comes from the add and edit date columns.
                Case 2
                    ReDim fieldProperties(7, 3)
                    'Customer Code
                    fieldProperties(0, 0) = "mcm_cust_code"
                    fieldProperties(0, 1) = "mucm_cust_code"
                    fieldProperties(0, 2) = "1"
                    'Customer Name
                    fieldProperties(1, 0) = "mcm_cust_name"
                    fieldProperties(1, 1) = "mucm_cust_name"
                    fieldProperties(1, 2) = "1"

                    'Customer addr1
                    fieldProperties(2, 0) = "mcm_cust_addr1"
                    fieldProperties(2, 1) = "mucm_cust_addr1"
                    fieldProperties(2, 2) = "0"
                    'CustomeraAdd2
                    fieldProperties(3, 0) = "mcm_cust_addr2"
                    fieldProperties(3, 1) = "mucm_cust_addr2"
                    fieldProperties(3, 2) = "0"
                    '3rd Add
                    fieldProperties(4, 0) = "mcm_cust_addr3"
                    fieldProperties(4, 1) = "mucm_cust_addr3"
                    fieldProperties(4, 2) = "0"
                    'place add
                    fieldProperties(5, 0) = "mcm_place"
                    fieldProperties(5, 1) = "mucm_cust_place"
                    fieldProperties(5, 2) = "0"
                    'Area Add
                    fieldProperties(6, 0) = "mac_name"
                    fieldProperties(6, 1) = "mucm_cust_area"
                    fieldProperties(6, 2) = "0"

                    ' The column names here must match fieldProperties column 0 above, including
                    ' mcm_cust_addr3.
                    lovQuery = "select a.mcm_cust_code , a.mcm_cust_name ,a.mcm_cust_addr1 ,a.mcm_cust_addr2 ,a.mcm_cust_addr3,a.mcm_place ,b.mac_name,c.mucm_cust_code,isnull(c.mucm_cust_name,'') as mucm_cust_name, c.mucm_cust_addr1,c.mucm_cust_addr2,c.mucm_cust_addr3,c.mucm_cust_area,c.mucm_cust_place,case when a.mcm_add_date<a.mcm_edit_date then a.mcm_edit_date else a.mcm_add_date end as createddate from med_customer_mast as a with(nolock) inner join med_area_code as b with(nolock) on b.mac_code=a.mcm_area_code left join med_unicode_cust_master as c with(nolock) on c.mucm_cust_code=a.mcm_cust_code "
                    mfw_Attribute = "select col_caption,col_name,col_listcol from Custom_Master_Attributes where Mst_Fk=3 and (COL_NAME in('mcm_cust_code','mcm_cust_name','mcm_cust_addr1','mcm_cust_addr2','mcm_cust_addr3','mcm_place','mcm_area_code')) order by col_index"
                ' This list query has no createddate column, so the date filter controls are
                ' hidden. The field map uses the ACMAS column names, while the Unicode columns it
                ' writes stay the same as for the other products.
                Case 3
                    cbModifyDate.Visible = False
                    Label1.Visible = False
                    Label2.Visible = False
                    dtp_FromDate.Visible = False
                    dtp_ToDate.Visible = False
                    ' Bounds of 6 give seven rows, of which rows 0 to 5 are filled.
                    ReDim fieldProperties(6, 3)
                    'Customer Code
                    fieldProperties(0, 0) = "code"
                    fieldProperties(0, 1) = "mucm_cust_code"
                    fieldProperties(0, 2) = "1"
                    'Customer Name
                    fieldProperties(1, 0) = "name"
                    fieldProperties(1, 1) = "mucm_cust_name"
                    fieldProperties(1, 2) = "1"

                    'Customer addr1
                    fieldProperties(2, 0) = "STREET"
                    fieldProperties(2, 1) = "mucm_cust_addr1"
                    fieldProperties(2, 2) = "0"
                    'CustomeraAdd2
                    fieldProperties(3, 0) = "ADS"
                    fieldProperties(3, 1) = "mucm_cust_addr2"
                    fieldProperties(3, 2) = "0"
                    '3rd Add
                    fieldProperties(4, 0) = "PLACE"
                    fieldProperties(4, 1) = "mucm_cust_addr3"
                    fieldProperties(4, 2) = "0"
                    'Area Add
                    fieldProperties(5, 0) = "AREA"
                    fieldProperties(5, 1) = "mucm_cust_area"
                    fieldProperties(5, 2) = "0"

                    lovQuery = "select a.code, a.name ,a.street ,a.ads ,a.place,AR.NAME AS AREA, c.mucm_cust_code,isnull(c.mucm_cust_name,'') as mucm_cust_name,c.mucm_cust_addr1,c.mucm_cust_addr2,c.mucm_cust_addr3,c.mucm_cust_area,c.mucm_cust_place from ACMAS as a with(nolock) INNER JOIN AREA AR ON A.AREA = AR.ACODE left join med_unicode_cust_master as c with(nolock) on c.mucm_cust_code =a.CODE where code >= 8010001 and  a.CODE like '801%' AND AR.AreaType = 'A'"
                    mfw_Attribute = "select col_caption,col_name,col_listcol,* from Custom_Master_Attributes where Mst_Fk=4 and (COL_NAME in('code','street','ads','name','place','AREA')) order by col_index"
            End Select
            ' The top menu entry must exist before loadLanguageName, which adds the language items
            ' under it.
            obj_SelectFontToolStripMenuItem = New ToolStripMenuItem
            With obj_SelectFontToolStripMenuItem
                .DisplayStyle = ToolStripItemDisplayStyle.Text
                .Text = "Select the font"
                .Dock = DockStyle.Fill
            End With
            With MenuStrip1
                .Dock = DockStyle.Top
                .BackColor = Color.SteelBlue
                .Items.AddRange(New ToolStripMenuItem() {obj_SelectFontToolStripMenuItem})
            End With
            ' setMFWAttribute must run before setLovList's data is shown in the editor, because
            ' displayMasterdata reads the hidden name cells it fills.
            loadLanguageName()
            setMFWAttribute()
            setLovList()
            If glb_RLE_ProductCode = 1 Then
                setLocalFontForSetting()
            End If
            ' A positive glb_CustomerCode opens the form for that customer only. For example, code
            ' 1234 gives the filter "mcm_cust_code=1234" (or "code=1234" for product code 3), and
            ' a match loads the editor from the one remaining list row.
            If glb_CustomerCode > 0 Then
                If Not glb_RLE_ProductCode = 3 Then
                    obj_dataview.RowFilter = "mcm_cust_code=" & glb_CustomerCode
                Else
                    obj_dataview.RowFilter = "code=" & glb_CustomerCode
                End If
                If obj_dataview.Count() > 0 Then
                    ' With no control box the window can only be closed through the form's buttons
                    ' and keys.
                    Me.ControlBox = False
                    Panel_Filter.Visible = False
                    Panel1.Dock = DockStyle.Left
                    Panel2.Dock = DockStyle.Left
                    butClear.Visible = False
                    panel_textSearch_DGVCustLov.Visible = False
                    displayMasterdata(True)
                Else
                    ' Not found: the code is reset so that Shown takes the normal list path.
                    glb_CustomerCode = 0
                End If
                ' The filter is cleared after loading, so the full list stays bound behind the
                ' hidden panel.
                obj_dataview.RowFilter = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- FrmCustomerMaster_Load" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

#Region "Text Search Grid Events"
    ''' <summary>
    ''' changFontForSearch(False, False) switches to an English input language for typing the search
    ''' text. LostFocus switches back to the chosen language.
    ''' </summary>
    Private Sub txtSearch_Click(sender As Object, e As System.EventArgs) Handles txtSearch.Click
        'This is for change the keyboard layout after coming back from the lov to the search box
        changFontForSearch(False, False)
    End Sub

    Private Sub txtSearch_GotFocus(sender As Object, e As System.EventArgs) Handles txtSearch.GotFocus
        'This is for change the keyboard layout after coming back from the lov to the search box
        changFontForSearch(False, False)
    End Sub

    ''' <summary>
    ''' Tab pressed in the search box is marked as handled here.
    ''' </summary>
    Private Sub txtSearch_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Tab Then
            e.SuppressKeyPress = True
        End If
    End Sub

    ''' <summary>
    ''' Up and Down reload the editor from the list's current row, keeping focus in the search box.
    ''' </summary>
    Private Sub txtSearch_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyUp
        Try
            If e.KeyCode.Equals(Keys.Up) Or e.KeyCode.Equals(Keys.Down) Then displayMasterdata(False)
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- txtSearch_KeyUp" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the language chosen in the menu when leaving the search box.
    ''' </summary>
    Private Sub txtSearch_LostFocus(sender As Object, e As System.EventArgs) Handles txtSearch.LostFocus
        changFontForSearch(True, False)
    End Sub

    ''' <summary>
    ''' Each keystroke filters the list again.
    ''' </summary>
    Private Sub txtSearch_TextChanged(sender As Object, e As System.EventArgs) Handles txtSearch.TextChanged
        dvFilter()
        ' dvFilter may move focus to the editor grid, so focus is put back in the search box to
        ' keep typing.
        txtSearch.Focus()
    End Sub


#End Region

#Region "Customer Master Grid Events"

    ''' <summary>
    ''' Empties the three value columns of every editor row and keeps the hidden name and mandatory
    ''' cells, so the rows still map to their fields. With showMessage it first asks, defaulting to
    ''' No. Afterwards input and stored values are both Nothing, so the unsaved checks in
    ''' displayMasterdata and dvFilter pass.
    ''' </summary>
    Private Sub clearScreen(ByVal showMessage As Boolean)
        'in this function we intension to clear the user inserted value
        Try
            If showMessage Then
                If MessageBox.Show("Do you wish clear the screen", "Regional Editor", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If

            'showMessage = false mean entry exist or saved ented value 
            For count As Integer = 0 To dgv_customermaster.Rows.Count - 1
                ' The input and stored values are cleared together, so no row looks edited.
                dgv_customermaster.Rows(count).Cells("EnglishValue").Value = Nothing
                dgv_customermaster.Rows(count).Cells("UnicodeInputvalue").Value = Nothing
                dgv_customermaster.Rows(count).Cells("UnicodeOldValue").Value = Nothing
            Next
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- butClear_Click" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the editor from the list's current row unless the user has unsaved edits. English
    ''' values come from the list cell named by MasterFieldName, and the stored and input values
    ''' come from the cell named by UnicodeFieldName. A missing Unicode record gives DBNull, whose
    ''' ToString is "". The code row takes both values from the master code instead, so customer
    ''' 1234 with no Unicode record shows "1234" as input and "" for every other field.
    ''' </summary>
    Private Sub displayMasterdata(ByVal FocusToGrid As Boolean)
        Try
            Dim dgv As DataGridView = dgv_custLov
            Dim dgvC As DataGridView = dgv_customermaster
            Dim valid As Boolean = True
            ' Any single changed row is enough to refuse, so the loop stops at the first one.
            For index As Integer = 0 To dgvC.Rows.Count - 1
                ' A row counts as changed when its input differs from its stored value. Nothing and
                ' an empty string count as the same, so a cleared grid always passes.
                If Convert.ToString(dgvC.Rows(index).Cells("UnicodeInputvalue").Value) <> Convert.ToString(dgvC.Rows(index).Cells("UnicodeOldValue").Value) Then
                    valid = False
                    Exit For
                End If
            Next
            ' Refusing leaves the list selection where the user moved it, while the editor keeps
            ' the earlier customer's values.
            If Not valid Then
                MessageBox.Show("Please Save entry then try again.", "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                dgv_customermaster.Focus()
                Exit Sub
            End If
            ' With an empty list the editor keeps whatever it showed before.
            If dgv.Rows.Count > 0 Then
                For count As Integer = 0 To dgvC.Rows.Count - 1
                    ' The lookup by column name only works because the list's bound columns carry
                    ' the query's result column names.
                    dgvC.Rows(count).Cells("EnglishValue").Value = dgv.Rows(dgv.CurrentRow.Index).Cells(dgvC.Rows(count).Cells("MasterFieldName").Value.ToString()).Value.ToString()
                    dgvC.Rows(count).Cells("UnicodeOldValue").Value = dgv.Rows(dgv.CurrentRow.Index).Cells(dgvC.Rows(count).Cells("UnicodeFieldName").Value.ToString()).Value.ToString()
                    dgvC.Rows(count).Cells("UnicodeInputvalue").Value = dgv.Rows(dgv.CurrentRow.Index).Cells(dgvC.Rows(count).Cells("UnicodeFieldName").Value.ToString()).Value.ToString()
                    ' The Unicode code is empty until a record has been saved, so the code row
                    ' shows the master code. That is the value saveCustomer deletes by and writes
                    ' as mucm_cust_code.
                    If dgvC.Rows(count).Cells("MasterFieldName").Value.ToString.ToLower.Equals("mcm_cust_code") Or dgvC.Rows(count).Cells("MasterFieldName").Value.ToString.ToLower.Equals("code") Then
                        dgvC.Rows(count).Cells("UnicodeInputvalue").Value = dgv.Rows(dgv.CurrentRow.Index).Cells(dgvC.Rows(count).Cells("MasterFieldName").Value.ToString()).Value.ToString()
                        dgvC.Rows(count).Cells("UnicodeOldValue").Value = dgv.Rows(dgv.CurrentRow.Index).Cells(dgvC.Rows(count).Cells("MasterFieldName").Value.ToString()).Value.ToString()
                    End If
                Next
            End If
            ' Puts the cursor on the second row's input and restores the chosen input language.
            cellFocues(True)
            If FocusToGrid Then dgv_customermaster.Focus()
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- displayMasterdata" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
#End Region

#Region "DGV_custLov Events"

    ''' <summary>
    ''' Click and KeyUp keep focus in the list, so arrowing through it previews each customer.
    ''' Double click moves focus into the editor.
    ''' </summary>
    Private Sub dgv_custLov_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgv_custLov.Click
        displayMasterdata(False)
    End Sub

    Private Sub dgv_custLov_DoubleClick(sender As Object, e As System.EventArgs) Handles dgv_custLov.DoubleClick
        displayMasterdata(True)
    End Sub

    ''' <summary>
    ''' Fires after every key, including the Enter and Tab that KeyDown already sends to the editor.
    ''' </summary>
    Private Sub dgv_custLov_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgv_custLov.KeyUp
        displayMasterdata(False)
    End Sub
#End Region

#Region "DGV_customer_master Events"

    ''' <summary>
    ''' Val of the code input is 0 when no customer is loaded, for example Val("") = 0, whereas
    ''' Val("1234") = 1234. In that case editing is refused and focus goes back to the list.
    ''' </summary>
    Private Sub dgv_customermaster_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv_customermaster.CellClick
        If Val(dgv_customermaster.Rows(0).Cells(1).Value) = 0 Then ' Make sure user are not editing the data without selecting the Customer
            MessageBox.Show("Please select the customer", "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            'Focus to the Customer grid if user wan't entering any Code or Name
            cellFocues(False)
            dgv_custLov.Focus()
        Else
            cellFocues(False)
        End If
    End Sub

    Private Sub dgv_customermaster_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgv_customermaster.KeyUp
        cellFocues(False)
    End Sub
    ''' <summary>
    ''' With True, moves the cursor to the second row's input. With False, a cursor on the read-only
    ''' English column moves to the input cell of the same row. Either way the chosen input language
    ''' is restored afterwards.
    ''' </summary>
    Private Sub cellFocues(ByVal FocuseFirstRow As Boolean)
        Try
            Dim dgv As DataGridView = dgv_customermaster
            If FocuseFirstRow Then
                dgv_customermaster.CurrentCell = dgv_customermaster(1, 1)
            Else
                ' Only column 0 is redirected. A cursor already in column 1 stays where it is.
                If dgv.CurrentCell.ColumnIndex.Equals(0) Then
                    dgv_customermaster.CurrentCell = dgv_customermaster(1, dgv.CurrentRow.Index)
                End If
            End If
            changFontForSearch(True, False)
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- cellFocues" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
#End Region

#Region "Function For Language Option"
    ''' <summary>
    ''' Builds the language submenu from the installed input languages, reading the preferred name
    ''' from the ini file. Item i gets Tag i and matches lstInstalledIL(i). The item whose English
    ''' name equals CurrentFontName is checked, and the top entry shows that name. For example,
    ''' three installed languages give an array of length 3 with Tags 0, 1 and 2.
    ''' </summary>
    Private Sub loadLanguageName()
        Try
            Dim intI As Integer = 0
            ' Slot 0 is created up front. The first language fills it, and every later one adds a
            ' slot.
            temp_Obj_FontNameToolStripMenuItem(intI) = New System.Windows.Forms.ToolStripMenuItem()
            Dim objconfigfile As New IniFile
            ' Reads FontName from the RegFont section of the ini file in the startup folder. An
            ' empty result falls back to the current input language below.
            CurrentFontName = objconfigfile.ReadIni(Application.StartupPath & "\GARVENEX_RegionalFont.ini", "RegFont", "FontName", "")
            If CurrentFontName.Equals("") Then CurrentFontName = InputLanguage.CurrentInputLanguage.Culture.EnglishName
            For Each il As InputLanguage In InputLanguage.InstalledInputLanguages
                ' An empty Text marks the current slot as not yet filled, which is only true for
                ' slot 0 on the first pass.
                If temp_Obj_FontNameToolStripMenuItem(intI).Text <> "" Then
                    ' ReDim Preserve to the old Length raises the upper bound by one and keeps the
                    ' existing items.
                    ReDim Preserve temp_Obj_FontNameToolStripMenuItem(temp_Obj_FontNameToolStripMenuItem.Length)
                    intI += 1
                    temp_Obj_FontNameToolStripMenuItem(intI) = New System.Windows.Forms.ToolStripMenuItem()
                End If
                ' Added in step with the menu items, so both share one index.
                lstInstalledIL.Add(il)
                With temp_Obj_FontNameToolStripMenuItem(intI)
                    .DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
                    .Dock = System.Windows.Forms.DockStyle.Fill
                    .Name = il.Culture.LCID.ToString
                    .Text = il.Culture.EnglishName
                    .Tag = intI
                    If CurrentFontName.Equals(il.Culture.EnglishName) Then .CheckState = CheckState.Checked
                    ' Each item is wired to the click handler here. That wiring is what makes a
                    ' menu choice switch the language.
                    AddHandler temp_Obj_FontNameToolStripMenuItem(intI).Click, AddressOf obj_FontNameToolStripMenuItem_Click
                    obj_SelectFontToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripMenuItem() {temp_Obj_FontNameToolStripMenuItem(intI)})
                End With
            Next
            ' The top entry shows CurrentFontName even when no installed language matched it and
            ' nothing was checked.
            obj_SelectFontToolStripMenuItem.Text = "Font {" & CurrentFontName & "}"
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- loadLanguageName" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Unchecks every language item, makes the clicked item's language active through its Tag
    ''' index, checks it and copies its name to the top entry. While the form is not closing, the
    ''' choice is also written to the ini file for the next load.
    ''' </summary>
    Private Sub obj_FontNameToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles obj_FontNameToolStripMenuItem.Click
        Try
            For intI As Integer = 0 To temp_Obj_FontNameToolStripMenuItem.Length - 1
                temp_Obj_FontNameToolStripMenuItem(intI).CheckState = CheckState.Unchecked
            Next
            Dim obj_temp_FontNameToolStripMenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
            ' Tag holds the index set in loadLanguageName, which selects the matching entry in
            ' lstInstalledIL.
            InputLanguage.CurrentInputLanguage = lstInstalledIL(CInt(obj_temp_FontNameToolStripMenuItem.Tag))
            obj_temp_FontNameToolStripMenuItem.CheckState = CheckState.Checked
            ' The top entry's Text now names the chosen language, which is how a later
            ' changFontForSearch(True, ...) restores it.
            obj_SelectFontToolStripMenuItem.Name = obj_temp_FontNameToolStripMenuItem.Name
            obj_SelectFontToolStripMenuItem.Text = "Font {" & obj_temp_FontNameToolStripMenuItem.Text & "}"
            If isFormClose = False Then
                'Force to rollback to the original font while close the All Customer form
                Dim objconfigfile As New IniFile
                objconfigfile.writeIni(Application.StartupPath & "\GARVENEX_RegionalFont.ini", "RegFont", "FontName", obj_temp_FontNameToolStripMenuItem.Text)
                ' FontId stores the index, which depends on the order of the installed languages.
                ' loadLanguageName reads back only FontName.
                objconfigfile.writeIni(Application.StartupPath & "\GARVENEX_RegionalFont.ini", "RegFont", "FontId", CStr(obj_temp_FontNameToolStripMenuItem.Tag))
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- obj_FontNameToolStripMenuItem_Click" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the input language in one of three modes. setEnglish activates the first installed
    ''' language whose name contains "english". roolbackFont activates the first language whose name
    ''' appears in the top entry's Text after position 0. With neither flag, English is activated
    ''' unless the test below ends it early.
    ''' </summary>
    Private Sub changFontForSearch(ByVal roolbackFont As Boolean, ByVal setEnglish As Boolean)
        Try
            ' setEnglish wins even when roolbackFont is also True.
            If setEnglish Then
                For intI As Integer = 0 To temp_Obj_FontNameToolStripMenuItem.Length - 1
                    If temp_Obj_FontNameToolStripMenuItem(intI).Text.ToLower.IndexOf("english", 0) > -1 Then
                        InputLanguage.CurrentInputLanguage = lstInstalledIL(intI)
                        Exit Sub
                    End If
                Next
                Exit Sub
            End If
            ' The top entry's Text starts with "Font {", so a real match sits at position 6 or
            ' later. For "Font {Hindi}", IndexOf("Hindi") is 6.
            If roolbackFont Then
                For intI As Integer = 0 To temp_Obj_FontNameToolStripMenuItem.Length - 1
                    If obj_SelectFontToolStripMenuItem.Text.IndexOf(temp_Obj_FontNameToolStripMenuItem(intI).Text) > 0 Then
                        InputLanguage.CurrentInputLanguage = lstInstalledIL(intI)
                        Exit Sub
                    End If
                Next
                Exit Sub
            End If
            ' Only a CurrentFontName with "english" after its first character ends the call here.
            ' "English (United States)" gives 0, so the loop below runs and selects English again.
            If CurrentFontName.ToLower.IndexOf("english", 0) > 0 Then Exit Sub
            For intI As Integer = 0 To temp_Obj_FontNameToolStripMenuItem.Length - 1
                If temp_Obj_FontNameToolStripMenuItem(intI).Text.ToLower.IndexOf("english", 0) > -1 Then
                    InputLanguage.CurrentInputLanguage = lstInstalledIL(intI)
                    Exit For
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- changFontForSearch" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Saves the editor rows as one record of med_unicode_cust_master. It checks that a customer is
    ''' loaded and every mandatory row has input, then deletes the old record and inserts the new
    ''' one in a single transaction. After the commit it reloads the list, empties the editor and
    ''' sets IsSaved.
    ''' </summary>
    Private Sub saveCustomer()
        Dim tran As SqlTransaction = Nothing
        Try
            Dim validationPassed As Boolean
            Dim query As String
            Dim dr As SqlDataReader
            Dim cmd As SqlCommand
            Dim columns As String
            Dim values As String
            Dim deleteQuery As String
            IsSaved = False
            ' Same test as the cell click handlers: a code whose Val is 0 means no customer is
            ' loaded.
            If Val(dgv_customermaster.Rows(0).Cells(1).Value) = 0 Then
                MessageBox.Show("Please select the customer", "Regional Editor", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                dgv_custLov.Focus()
                Exit Sub
            End If

            'Mandatory check
            validationPassed = True
            ' Stops at the first mandatory row with empty input, puts the cursor on it and names
            ' its caption.
            For Each dr1 As DataGridViewRow In dgv_customermaster.Rows
                ' Len of Nothing is 0, so a cleared cell counts as empty. The Mandatory cell holds
                ' the string "1" or "0", converted here for the comparison with 1.
                If (Len(dr1.Cells("UnicodeInputvalue").Value) = 0) And (dr1.Cells("Mandatory").Value = 1) Then
                    dgv_customermaster.CurrentCell = dgv_customermaster(1, dr1.Index)
                    MessageBox.Show("Please enter the " & dr1.HeaderCell.Value, "Regional Editor", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                    validationPassed = False
                    Exit For
                End If
            Next

            If Not validationPassed Then
                dgv_customermaster.Focus()
                Exit Sub
            End If

            values = ""
            columns = ""
            deleteQuery = ""
            ' The record key is Val of the code input, written without quotes. For example, code
            ' 1234 gives "delete from med_unicode_cust_master where mucm_cust_code=1234".
            deleteQuery = "delete from med_unicode_cust_master where mucm_cust_code=" & Val(dgv_customermaster.Rows(0).Cells(1).Value.ToString())
            ' Builds one column and one value per grid row, in grid order. Quotes are doubled and
            ' values get the N prefix so regional text stays Unicode. The first empty value is ''
            ' and later empty ones are N''. Example with three rows: columns =
            ' "mucm_cust_code,mucm_cust_name,mucm_cust_area" and values = "N'1234',N'A''B',N''".
            For Each dr2 As DataGridViewRow In dgv_customermaster.Rows
                ' The first row starts both lists without a leading comma.
                If columns.Equals("") Then
                    columns = columns & dr2.Cells("UnicodeFieldName").Value.ToString()
                    If Len(dr2.Cells("UnicodeInputvalue").Value) > 0 Then values = "N'" & dr2.Cells("UnicodeInputvalue").Value.ToString().Replace("'", "''") & "'" Else values = "''"
                Else
                    columns = columns & "," & dr2.Cells("UnicodeFieldName").Value.ToString()
                    If Len(dr2.Cells("UnicodeInputvalue").Value) > 0 Then values = values & ",N'" & dr2.Cells("UnicodeInputvalue").Value.ToString().Replace("'", "''") & "'" Else values += ",N''"
                End If
            Next
            ' Column and value lists are built in the same grid order, so the nth value goes into
            ' the nth column.
            query = "insert into med_unicode_cust_master(" & columns & ") values(" & values & ")"
            tran = glb_RLE_CON.BeginTransaction()
            cmd = New SqlCommand(deleteQuery, glb_RLE_CON, tran)
            ' A reader left open would block the next command on the same connection, so each
            ' reader is closed at once. The delete and the insert share one transaction: if the
            ' insert throws, the catch rolls the delete back and shows the message.
            dr = cmd.ExecuteReader
            ' ExecuteReader runs the delete. Closing the reader at once frees the connection for
            ' the insert.
            dr.Close()
            cmd = New SqlCommand(query, glb_RLE_CON, tran)
            dr = cmd.ExecuteReader
            dr.Close()
            ' Both statements become permanent only here. If either throws first, nothing is
            ' changed.
            tran.Commit()
            ' Reloading refreshes the mapped state and the new values shown in the list.
            setLovList()
            ' Emptying the editor without asking makes the unsaved checks pass afterwards.
            clearScreen(False)
            IsSaved = True
            dgv_custLov.Focus()
        Catch ex As Exception
            ' After a commit, or once the server has already ended the transaction, Connection is
            ' Nothing, so Rollback is skipped rather than throwing a second error.
            If tran IsNot Nothing AndAlso tran.Connection IsNot Nothing Then tran.Rollback()
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- saveCustomer" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Enter and Tab in the list are marked handled and move focus to the editor instead of moving
    ''' within the grid.
    ''' </summary>
    Private Sub dgv_custLov_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgv_custLov.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab Then
            e.SuppressKeyPress = True
            dgv_customermaster.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Enter or Tab on the editor's last row, for example row index 6 of 7 rows, switches to
    ''' English input and moves focus to Save. On other rows the grid handles the key itself.
    ''' </summary>
    Private Sub dgv_customermaster_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles dgv_customermaster.KeyDown
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        If (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab) And dgv.CurrentRow.Index.Equals(dgv.Rows.Count - 1) Then
            e.SuppressKeyPress = True
            changFontForSearch(False, False)
            butSave.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Entering the editor restores the chosen regional input language.
    ''' </summary>
    Private Sub dgv_customermaster_GotFocus(sender As Object, e As System.EventArgs) Handles dgv_customermaster.GotFocus
        changFontForSearch(True, False)
    End Sub

    'Focus the change for all the button from save to clear
    Private Sub butSave_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles butSave.KeyDown
        ' Together with the two handlers below, Tab cycles Save, Clear, Close and then the search
        ' box.
        If e.KeyCode = Keys.Tab Then butClear.Focus()
    End Sub

    Private Sub butClear_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles butClear.KeyDown
        If e.KeyCode = Keys.Tab Then butClose.Focus()
    End Sub

    Private Sub butClose_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles butClose.KeyDown
        If e.KeyCode = Keys.Tab Then txtSearch.Focus()
    End Sub

    ''' <summary>
    ''' Same guard as CellClick, without moving the cursor to the input column.
    ''' </summary>
    Private Sub dgv_customermaster_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv_customermaster.CellDoubleClick
        If Val(dgv_customermaster.Rows(0).Cells(1).Value) = 0 Then ' Make sure user are not editing the data without selecting the Customer
            MessageBox.Show("Please select the customer", "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
            'Focus to the Customer grid if user wan't entering any Code or Name
            dgv_custLov.Focus()
            Exit Sub
        End If
    End Sub

#Region "Filter Events"
    ''' <summary>
    ''' Each radio button runs the same filter. dvFilter reads which one is checked.
    ''' </summary>
    Private Sub rb_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_All.Click
        dvFilter()
    End Sub

    Private Sub rb_Mapped_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_Mapped.Click
        dvFilter()
    End Sub

    Private Sub rb_Unmapped_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb_Unmapped.Click
        dvFilter()
    End Sub
    ''' <summary>
    ''' The date pickers are enabled only while the box is checked, then the list is filtered again.
    ''' dvFilter unchecking the box also comes through here.
    ''' </summary>
    Private Sub cbModifyDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbModifyDate.CheckedChanged
        Dim chb As CheckBox = CType(sender, CheckBox)
        dtp_FromDate.Enabled = False
        dtp_ToDate.Enabled = False
        If chb.Checked Then
            dtp_FromDate.Enabled = True
            dtp_ToDate.Enabled = True
        End If
        dvFilter()
    End Sub
    ''' <summary>
    ''' Same language handling as the search box: English while the date is edited, the chosen
    ''' language again on leaving.
    ''' </summary>
    Private Sub dtp_FromDate_GotFocus(sender As Object, e As System.EventArgs) Handles dtp_FromDate.GotFocus
        'This is for change the keyboard layout after coming back from the lov to the search box
        changFontForSearch(False, False)
    End Sub

    Private Sub dtp_FromDate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtp_FromDate.LostFocus
        changFontForSearch(True, False)
    End Sub

    ''' <summary>
    ''' Changing either date filters the list again.
    ''' </summary>
    Private Sub dtp_FromDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_FromDate.ValueChanged
        dvFilter()
    End Sub

    Private Sub dtp_ToDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtp_ToDate.ValueChanged
        dvFilter()
    End Sub
    ''' <summary>
    ''' Filters the customer list by mapped state, name prefix and, optionally, date range, then
    ''' loads the first match into the editor or empties it. It refuses while the editor has unsaved
    ''' input and puts the radio buttons back to the last applied filter.
    ''' </summary>
    Private Sub dvFilter()
        Try
            Dim valid As Boolean = True
            Dim dgv As DataGridView = dgv_customermaster
            For index As Integer = 0 To dgv.Rows.Count - 1
                ' This check compares lengths only. Input "cd" over a stored "ab" passes here, and
                ' displayMasterdata, reached through the list click at the end, then refuses it
                ' with its text comparison.
                If Len(dgv.Rows(index).Cells("UnicodeInputvalue").Value) <> Len(dgv.Rows(index).Cells("UnicodeOldValue").Value) Then
                    valid = False
                    Exit For
                End If
            Next
            If Not valid Then
                ' A nested call made by unchecking cbModifyDate finds the flag set, shows nothing
                ' and clears it.
                If Not dvFilterMessageAlreadyShow Then
                    MessageBox.Show("Please Save entry then try again.", "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                    ' Setting Checked raises CheckedChanged but not Click, so restoring a radio
                    ' button does not call dvFilter again.
                    If Panel_Filter.Tag = "0" Or Panel_Filter.Tag = "1" Then
                        rb_All.Checked = True
                    ElseIf Panel_Filter.Tag = "2" Then
                        rb_Mapped.Checked = True
                    ElseIf Panel_Filter.Tag = "3" Then
                        rb_Unmapped.Checked = True
                    End If
                    ' Unchecking the box raises CheckedChanged, which calls dvFilter again. The
                    ' flag set first makes that call quiet.
                    If cbModifyDate.Checked Then
                        dvFilterMessageAlreadyShow = True
                        Me.cbModifyDate.Checked = False
                    End If
                    dgv_customermaster.Focus()
                Else
                    dvFilterMessageAlreadyShow = False
                End If
                Exit Sub
            End If
            dgv = Nothing
            Dim strFilter As String = ""
            ' Single quotes are doubled for the DataView expression. For example, O'Neil becomes
            ' like('O''Neil%').
            Dim searchText As String = txtSearch.Text.Replace("'", "''")

            ' Mapped and unmapped compare mucm_cust_name with ''. This works because the list
            ' queries turn a missing name into ''.
            If rb_Mapped.Checked Then
                strFilter = "mucm_cust_name<>''"
                Panel_Filter.Tag = "2"
            ElseIf rb_Unmapped.Checked Then
                strFilter = "mucm_cust_name=''"
                Panel_Filter.Tag = "3"
            Else
                Panel_Filter.Tag = "1"
            End If

            ' Trim only decides whether to search. The untrimmed text is used in the pattern,
            ' which matches names that start with it.
            If Not txtSearch.Text.Trim().Equals("") Then
                If Not strFilter = "" Then
                    If Not glb_RLE_ProductCode = 3 Then
                        strFilter = strFilter + " and mcm_cust_name like(" + "'" + searchText + "%')"
                    Else
                        strFilter = strFilter + " and name like(" + "'" + searchText + "%')"
                    End If
                Else
                    If Not glb_RLE_ProductCode = 3 Then
                        strFilter = "mcm_cust_name like(" + "'" + searchText + "%')"
                    Else
                        strFilter = "name like(" + "'" + searchText + "%')"
                    End If
                End If
            End If
            If Not glb_RLE_ProductCode = 3 Then
                obj_dataview.RowFilter = "mcm_cust_name like(" + "'" + searchText + "%')"
            Else
                obj_dataview.RowFilter = "NAME like(" + "'" + searchText + "%')"
            End If
            ' The range runs from the start of the From date to midnight after the To date. With
            ' <=, every time on the To date passes, and so does a value exactly at that midnight.
            If cbModifyDate.Checked = True Then
                If Not strFilter = "" Then
                    strFilter = strFilter + " and (createddate>='" + Format(dtp_FromDate.Value.Date, "yyyy-MM-dd") + "' and createddate<='" + Format(dtp_ToDate.Value.Date.AddDays(1), "yyyy-MM-dd") + "')"
                Else
                    strFilter = " (createddate>='" + Format(dtp_FromDate.Value.Date, "yyyy-MM-dd") + "' and createddate<='" + Format(dtp_ToDate.Value.Date.AddDays(1), "yyyy-MM-dd") + "')"
                End If
            End If
            ' This assignment decides the rows shown. An empty filter shows every customer.
            obj_dataview.RowFilter = strFilter
            ' The first match's name cell becomes current and is loaded through the click handler,
            ' which leaves focus where it was. With no match the editor is emptied without asking.
            If obj_dataview.Count() > 0 Then
                dgv_custLov.CurrentCell = dgv_custLov.Rows(0).Cells(1)
                Call dgv_custLov_Click(dgv_custLov, New System.EventArgs)
            Else
                clearScreen(False)
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- dvFilter" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Runs once the form is on screen. With a requested customer the cursor goes to the second
    ''' row's input. Otherwise the first list row is selected and loaded, and focus goes to the
    ''' list.
    ''' </summary>
    Private Sub FrmCustomerMaster_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            If glb_CustomerCode > 0 Then
                dgv_customermaster.CurrentCell = dgv_customermaster.Rows(1).Cells(1)
                dgv_customermaster.Focus()
            Else
                If dgv_custLov.Rows.Count > 0 Then
                    dgv_custLov.CurrentCell = dgv_custLov.Rows(0).Cells(1)
                    Call dgv_custLov_Click(dgv_custLov, New System.EventArgs)
                End If
                dgv_custLov.Focus()
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " + Me.Name + vbCrLf + "Function :- FrmCustomerMaster_Shown" + vbCrLf + ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub BtnKeyBorad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim StartKeyBoarad As New Process
        Process.Start(KeyboardPath)
    End Sub

    ''' <summary>
    ''' Asks first only when no default font was loaded. Close raises FormClosed, which switches
    ''' input back to English.
    ''' </summary>
    Private Sub butClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        If DefaultFont = "" Then
            If MessageBox.Show("Do you wish close the screen", "Regional Editor", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                Exit Sub
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes only after a successful save. On a failed check or a failed statement IsSaved stays
    ''' False, and the form stays open with the entries intact.
    ''' </summary>
    Private Sub butSave_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSave.Click
        saveCustomer()
        ' The editor's KeyDown handler is removed before the form is disposed and closed.
        If IsSaved Then
            RemoveHandler dgv_customermaster.KeyDown, AddressOf dgv_customermaster_KeyDown
            Me.Dispose()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Clears the editor only after the user confirms.
    ''' </summary>
    Private Sub butClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClear.Click
        clearScreen(True)
    End Sub

    ''' <summary>
    ''' Shows the keyboard path in a message box, then starts that program with empty arguments. A
    ''' failure to start, for example because the path is empty or missing, is shown in a message
    ''' box.
    ''' </summary>
    Private Sub BTNkeyboard_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNkeyboard.Click
        Dim StartKeyBoarad As New Process
        Try
            MsgBox(KeyboardPath)
            StartKeyBoarad = Process.Start("" & KeyboardPath & "", "")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
