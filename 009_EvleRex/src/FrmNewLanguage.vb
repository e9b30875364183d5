' Lets the user add a language row to med_lang_locid, or rename one whose locale id starts with
' GFT, while a grid of existing names is filtered as the name is typed. The form's Tag holds the
' mode, "New" or "Edit", and every query and handler branches on it. glb_RLE_ProductCode picks
' which columns an insert fills and which tables a rename also updates. loadLanguageName reloads
' the grid into obj_dataview, TxtLanguageName_TextChanged narrows that view, and ButSave_Click
' uses the narrowed row count to block names already listed. In Edit mode a grid double-click
' stores the chosen locale id in TxtLanguageName.Tag and the old name in LblLanguageName.Tag, and
' AddLanguageParameters passes both to the SQL.
Imports System.Data.SqlClient
Friend Class FrmNewLanguage
    ''' <summary>
    ''' Default view of the last loaded table. It stays Nothing until loadLanguageName succeeds and
    ''' is replaced on every reload, so any filter set on it earlier is dropped.
    ''' </summary>
    Dim obj_dataview As DataView

    ''' <summary>
    ''' Runs on every activation, not just the first, so returning to the form always puts the
    ''' cursor back in the name box.
    ''' </summary>
    Private Sub FrmNewLanguage_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        TxtLanguageName.Enabled = True
        TxtLanguageName.Focus()
    End Sub

    ''' <summary>
    ''' The Tag must be set before loadLanguageName runs, because that method picks its query from
    ''' it.
    ''' </summary>
    Private Sub FrmNewLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = "Create Language{New}"
        Me.Tag = "New"
        loadLanguageName()
    End Sub

    ''' <summary>
    ''' Prefix match as the user types: typing "Fr" gives the filter langName like 'Fr%'. Single
    ''' quotes are doubled so a name containing an apostrophe still forms a valid filter expression.
    ''' </summary>
    Private Sub TxtLanguageName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtLanguageName.TextChanged
        Try
            If Me.Tag = "Edit" Then
                ' In Edit mode the row being renamed is excluded by its locale id, so keeping its
                ' current name, or a prefix of it, does not count as a clash.
                obj_dataview.RowFilter = "langName like '" & TxtLanguageName.Text.Trim().Replace("'", "''") & "%' and mll_locale_id<>'" & TxtLanguageName.Tag & "'"
            Else
                obj_dataview.RowFilter = "langName like '" & TxtLanguageName.Text.Trim().Replace("'", "''") & "%'"
            End If
        Catch ex As Exception
            ' Covers a filter set before any view exists or a malformed filter expression; the
            ' error is shown rather than raised.
            MessageBox.Show("Form Name :- " & Me.Name & vbNewLine & "Function :- TxtLanguageName_TextChanged" & vbNewLine & ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database for the current mode: Edit lists only locale ids
    ''' beginning with GFT, and New lists every row. Codes 1 to 3 give the same queries; any other
    ''' product code leaves str_sql empty, and the failing command is reported by the catch block.
    ''' </summary>
    Private Sub loadLanguageName()
        Try
            Dim str_sql As String = ""
            Select Case glb_RLE_ProductCode
                Case 1
                    If Me.Tag = "Edit" Then
                        str_sql = "select mll_lang_name as langName,mll_locale_id from med_lang_locid where mll_locale_id like('GFT%')"
                    Else
                        str_sql = "select mll_lang_name as langName,mll_locale_id from med_lang_locid"
                    End If
                Case 2
                    If Me.Tag = "Edit" Then
                        str_sql = "select mll_lang_name as langName,mll_locale_id from med_lang_locid where mll_locale_id like('GFT%')"
                    Else
                        str_sql = "select mll_lang_name as langName,mll_locale_id from med_lang_locid "
                    End If
                Case 3
                    If Me.Tag = "Edit" Then
                        str_sql = "select mll_lang_name as langName,mll_locale_id from med_lang_locid where mll_locale_id like('GFT%')"
                    Else
                        str_sql = "select mll_lang_name as langName,mll_locale_id from med_lang_locid "
                    End If
            End Select
            DGV.DataSource = Nothing
            DGV.Refresh()
            Dim da As New SqlDataAdapter
            Dim ds As New DataSet
            Dim obj_command As New SqlCommand(str_sql, glb_RLE_CON)
            da.SelectCommand = obj_command
            ' The table name is only a label; Tables(0) below is the same table.
            da.Fill(ds, "Create DataView")
            da.Dispose()
            obj_command.Dispose()

            obj_dataview = New DataView
            ' The grid is bound to the table's DefaultView, so later RowFilter changes update the
            ' visible rows without another query.
            obj_dataview = ds.Tables(0).DefaultView
            DGV.DataSource = obj_dataview

            ' Column order follows the select list: 0 is langName and 1 is mll_locale_id. The
            ' double-click handler reads them by these indexes.
            DGV.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV.Columns(0).ReadOnly = True
            DGV.Columns(0).HeaderText = "Language "

            DGV.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            DGV.Columns(1).ReadOnly = True
            DGV.Columns(1).HeaderText = "Code"

            If DGV.Rows.Count = 0 Then
                MessageBox.Show("No records", "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                ' If nothing is listed in Edit mode, the form switches to New mode, which reloads
                ' the list without the GFT restriction; an empty New list stays as it is.
                If Me.Tag = "Edit" Then ButNew_Click(ButNew, New System.EventArgs)
            End If
        Catch ex As Exception
            MessageBox.Show("Form Name :- " & Me.Name & vbNewLine & "Function :- loadLanguageName" & vbNewLine & ex.Message, "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub ButClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClose.Click
        ' No is the default button, so pressing Enter keeps the screen open.
        If MessageBox.Show("Do you want to close the screen?", "Regional Language Editor", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Saves in the current mode. New inserts a row with a generated locale id. Edit renames the
    ''' selected locale, then replaces the old name wherever the product's tables store it.
    ''' </summary>
    Private Sub ButSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSave.Click
        ' In Edit mode, saving is refused while Panel_Top is hidden.
        If (Not Panel_Top.Visible) And Me.Tag = "Edit" Then
            MessageBox.Show("Select the Language name")
            Exit Sub
        End If

        If TxtLanguageName.Text.Trim().Equals("") Then
            MessageBox.Show("Enter the Language name")
            TxtLanguageName.Enabled = True
            TxtLanguageName.Focus()
            Exit Sub
        End If

        ' Relies on the prefix filter from TxtLanguageName_TextChanged: more than one visible row
        ' means other names start with the typed text, and the save is stopped.
        If DGV.RowCount > 1 Then
            MessageBox.Show("Language name found in list box")
            TxtLanguageName.Enabled = True
            TxtLanguageName.Focus()
            Exit Sub
        End If

        Dim str_sql As String = ""
        Dim str_sql1 As String = ""
        Dim str_sql2 As String = ""
        Dim str_sql3 As String = ""
        ' Parts are not zero-padded: on day 5 of month 3 at 14:07:09 the id is GFT531479. Edit
        ' mode later filters on the GFT prefix.
        Dim str_localeid As String = "GFT" & Date.Now.Day & Date.Now.Month & Date.Now.Hour & Date.Now.Minute & Date.Now.Second

        ' These are the rename follow-ups. Products 1 to 3 all update the item header and menu
        ' master, and only product 1 also updates the employee native language. They run only in
        ' Edit mode.
        If glb_RLE_ProductCode = 1 Or glb_RLE_ProductCode = 2 Then
            str_sql2 = "update med_unicode_item_hdr set muih_unicode_language=@newName where muih_unicode_language=@oldName"
            str_sql1 = "update rsm_unicode_menu_master set rumm_unicode_language=@newName where rumm_unicode_language=@oldName"
            If glb_RLE_ProductCode = 1 Then
                str_sql3 = "update rsm_employee_master set rem_nativ_lang=@newName where rem_nativ_lang=@oldName"
            End If
        ElseIf glb_RLE_ProductCode = 3 Then
            str_sql2 = "update med_unicode_item_hdr set muih_unicode_language=@newName where muih_unicode_language=@oldName"
            str_sql1 = "update rsm_unicode_menu_master set rumm_unicode_language=@newName where rumm_unicode_language=@oldName"
        End If

        ' Product 1 inserts with mll_installed set to 0; products 2 and 3 set the default menu and
        ' printing flags to 0 instead.
        Select Case glb_RLE_ProductCode
            Case 1
                If Me.Tag = "New" Then
                    str_sql = "insert into med_lang_locid (mll_locale_id,mll_lang_name,mll_installed) values(@newLocaleId,@newName,0)"
                ElseIf Me.Tag = "Edit" Then
                    str_sql = "update med_lang_locid set mll_lang_name=@newName where mll_locale_id=@localeId"
                End If
            Case 2
                If Me.Tag = "New" Then
                    str_sql = "insert into med_lang_locid (mll_locale_id,mll_lang_name,mll_default_menu,mll_default_printing) values(@newLocaleId,@newName,0,0)"
                ElseIf Me.Tag = "Edit" Then
                    str_sql = "update med_lang_locid set mll_lang_name=@newName where mll_locale_id=@localeId"
                End If
            Case 3
                If Me.Tag = "New" Then
                    str_sql = "insert into med_lang_locid (mll_locale_id,mll_lang_name,mll_default_menu,mll_default_printing) values(@newLocaleId,@newName,0,0)"
                ElseIf Me.Tag = "Edit" Then
                    str_sql = "update med_lang_locid set mll_lang_name=@newName where mll_locale_id=@localeId"
                End If
        End Select



        ' When no statement was chosen, for example for a product code outside 1 to 3, the handler
        ' ends without any message.
        If Not str_sql.Trim.Equals("") Then
            If Not str_sql.Trim().Equals("") Then
                Dim sql_cmd As New SqlClient.SqlCommand(str_sql, glb_RLE_CON)
                AddLanguageParameters(sql_cmd, str_localeid)
                ' Unlike Fill, ExecuteNonQuery needs glb_RLE_CON already open. The locale row
                ' changes first, then the old name is replaced in the dependent tables in the
                ' order str_sql2, str_sql1, str_sql3.
                sql_cmd.ExecuteNonQuery()
                If Me.Tag = "Edit" Then
                    If Not str_sql2.Trim().Equals("") Then
                        sql_cmd = New SqlClient.SqlCommand(str_sql2, glb_RLE_CON)
                        AddLanguageParameters(sql_cmd, str_localeid)
                        sql_cmd.ExecuteNonQuery()
                    End If
                    If Not str_sql1.Trim().Equals("") Then
                        sql_cmd = New SqlClient.SqlCommand(str_sql1, glb_RLE_CON)
                        AddLanguageParameters(sql_cmd, str_localeid)
                        sql_cmd.ExecuteNonQuery()
                    End If
                    If Not str_sql3.Trim().Equals("") Then
                        sql_cmd = New SqlClient.SqlCommand(str_sql3, glb_RLE_CON)
                        AddLanguageParameters(sql_cmd, str_localeid)
                        sql_cmd.ExecuteNonQuery()
                    End If
                End If
            End If
            If Me.Tag = "New" Then
                MessageBox.Show("Language Name saved successfully", "Regional Language Editor", MessageBoxButtons.OK)
            Else
                MessageBox.Show("Language name updated successfully", "Regional Language Editor", MessageBoxButtons.OK)
            End If
            ' ButNew_Click clears the text while the old view is still bound, then reloads.
            ' Calling the text-changed handler again applies the empty-prefix filter to the new
            ' view.
            ButNew_Click(ButNew, New System.EventArgs())
            TxtLanguageName_TextChanged(TxtLanguageName, New System.EventArgs())
            TxtLanguageName.Enabled = True
            TxtLanguageName.Focus()
        End If
    End Sub

    Private Sub AddLanguageParameters(ByVal sql_cmd As SqlCommand, ByVal str_localeid As String)
        sql_cmd.Parameters.AddWithValue("@newName", TxtLanguageName.Text.Trim())
        sql_cmd.Parameters.AddWithValue("@oldName", Convert.ToString(LblLanguageName.Tag))
        sql_cmd.Parameters.AddWithValue("@localeId", Convert.ToString(TxtLanguageName.Tag))
        sql_cmd.Parameters.AddWithValue("@newLocaleId", str_localeid)
    End Sub

    ''' <summary>
    ''' Switches to Edit mode and hides the name box until a row is double-clicked. Clearing both
    ''' Tags means no locale is selected yet.
    ''' </summary>
    Private Sub ButEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButEdit.Click
        Me.Text = "Create Language{Edit}"
        Me.Tag = "Edit"
        TxtLanguageName.Tag = ""
        TxtLanguageName.Text = ""
        LblLanguageName.Text = "Edit the language name"
        LblLanguageName.Tag = ""
        TxtLanguageName.Visible = False
        LblLanguageName.Visible = False
        LblLanguageEditCaption.Visible = True
        loadLanguageName()

    End Sub

    ''' <summary>
    ''' Resets to New mode. Clearing the text fires TextChanged against the previous view, which
    ''' loadLanguageName then replaces. This is also called after a save, from Clear, and from
    ''' loadLanguageName when Edit mode lists nothing.
    ''' </summary>
    Private Sub ButNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButNew.Click
        Me.Text = "Create Language{New}"
        Me.Tag = "New"
        TxtLanguageName.Tag = ""
        TxtLanguageName.Text = ""

        LblLanguageName.Text = "Enter the language name"
        LblLanguageName.Tag = ""
        LblLanguageEditCaption.Visible = False
        TxtLanguageName.Visible = True
        LblLanguageName.Visible = True
        loadLanguageName()
        TxtLanguageName.Enabled = True
        TxtLanguageName.Focus()
    End Sub

    ''' <summary>
    ''' Picks the language to rename; this does nothing in New mode. The Tag is set before the text,
    ''' so the TextChanged fired by the assignment already excludes this locale. loadLanguageName
    ''' then replaces the view, so the list shows unfiltered until the text changes again.
    ''' </summary>
    Private Sub DGV_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        If Me.Tag = "Edit" Then
            Dim grid As DataGridView = CType(sender, DataGridView)
            If grid.Item(0, grid.CurrentRow.Index).Value IsNot Nothing Then
                LblLanguageEditCaption.Visible = False
                TxtLanguageName.Visible = True
                LblLanguageName.Visible = True
                TxtLanguageName.Tag = grid.Item(1, grid.CurrentRow.Index).Value
                LblLanguageName.Tag = grid.Item(0, grid.CurrentRow.Index).Value
                TxtLanguageName.Text = grid.Item(0, grid.CurrentRow.Index).Value
                loadLanguageName()
                TxtLanguageName.Enabled = True
                TxtLanguageName.Focus()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Does the same reset as New, but only after confirmation; any typed name or selected locale
    ''' is discarded.
    ''' </summary>
    Private Sub ButClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClear.Click
        If MessageBox.Show("Do you want to clear the screen?", "Regional Language Editor", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            ButNew_Click(ButNew, New System.EventArgs)
        End If
    End Sub

    Private Sub DGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick

    End Sub
End Class
