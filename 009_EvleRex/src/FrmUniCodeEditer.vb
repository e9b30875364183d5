' Lets the user give each field of the current profile a caption in a regional language, and
' stores those captions in ppt_unicode_caption through either a SQLite file or an ADO connection.
' On load the form picks the backend from cnRegLongString, fills the language combo from the
' installed input languages, and loads one grid row per field. At most one of the two connection
' fields is set, and every query branches on which one it is. Picking a language switches the
' current input language so the user can type in it, and finishing an edit stamps that language on
' the row. Saving inserts, updates or deletes one caption per grid row, then restores an English
' input language and closes both the connection and the form.
Imports VB6 = Microsoft.VisualBasic
Public Class FrmUniCodeEditer
    ''' <summary>
    ''' ADO connection, used only when cnRegLongString is not an existing file; it stays Nothing
    ''' whenever cnSqliteRegLong is set.
    ''' </summary>
    Dim cnRegLong As ADODB.Connection
    Dim cnSqliteRegLong As dhSQLite.cConnection
    ''' <summary>
    ''' Parallel to CmbLanguageList.Items: entry i is the input language shown at combo index i, so
    ''' a selected index can be used directly as a list index.
    ''' </summary>
    Dim lstInstalledIL As New List(Of System.Windows.Forms.InputLanguage)

    ''' <summary>
    ''' Index into lstInstalledIL of an English input language to restore on close; -1 means none
    ''' was found.
    ''' </summary>
    Dim englishIndex As Integer = -1

    Private Sub loadInputLanguage()
        Try
            Dim aInputLanguage As System.Windows.Forms.InputLanguage
            ' Each language is added to the list before the combo, so the two stay index-aligned.
            For Each aInputLanguage In System.Windows.Forms.InputLanguage.InstalledInputLanguages

                lstInstalledIL.Add(aInputLanguage)

                CmbLanguageList.Items.Add(aInputLanguage.Culture.EnglishName)

                ' A later match overwrites an earlier one, so the last English layout wins. For
                ' example, with [English (United States), Hindi (India), English (United Kingdom)]
                ' this ends at 2.
                If aInputLanguage.Culture.EnglishName.ToLower.IndexOf("english") > -1 Then
                    englishIndex = lstInstalledIL.Count - 1
                End If
            Next

            ' Setting SelectedIndex raises SelectedIndexChanged, which immediately makes the first
            ' installed language the current input language.
            If CmbLanguageList.Items.Count > 0 Then
                CmbLanguageList.SelectedIndex = 0
            End If

        Catch ex As Exception
            'do nothing

        End Try
    End Sub

    Private Sub FrmUniCodeEditer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click

    End Sub

    ''' <summary>
    ''' Releases whichever connection is still held; if closeScreen has already run, both fields are
    ''' Nothing and any exception is swallowed.
    ''' </summary>
    Private Sub FrmUniCodeEditer_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            If Not cnSqliteRegLong Is Nothing Then
                cnSqliteRegLong.Cancel()
                cnSqliteRegLong = Nothing
            Else
                cnRegLong.Close()
                cnRegLong = Nothing
            End If
        Catch ex As Exception
            'do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Escape takes the same path as the Close button, including restoring the English input
    ''' language.
    ''' </summary>
    Private Sub FrmUniCodeEditer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ButClose_Click(sender, e)

        End If
    End Sub

    ''' <summary>
    ''' The connection must be open before setProfileName and loadCaption run, because both query
    ''' through it.
    ''' </summary>
    Private Sub FrmUniCodeEditer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            cnSqliteRegLong = Nothing
            cnRegLong = Nothing
            ' An existing file path means a SQLite database; anything else is treated as an ADO
            ' connection string.
            If System.IO.File.Exists(cnRegLongString) Then

                cnSqliteRegLong = New dhSQLite.cConnection
                cnSqliteRegLong.OpenDB((cnRegLongString))
            Else
                cnRegLong = New ADODB.Connection
                cnRegLong.Open(cnRegLongString)
                cnRegLong.CursorLocation = ADODB.CursorLocationEnum.adUseClient
            End If

            LblProfileCode.Text = (RegLongProfileId)
            LblProfileName.Text = setProfileName()
            loadInputLanguage()
            loadCaption()
            DataGridView1.Focus()

        Catch ex As Exception
            MessageBox.Show("Form Name :- " & Me.Name & vbNewLine & "Function :- FrmUniCodeEditer_Load" & vbNewLine & _
                            "Error :- " & ex.Message, "GARVENEX Regional Language Editor", _
                                   MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the thread's input language to the layout at the same index in lstInstalledIL, so
    ''' typing in the grid uses that language.
    ''' </summary>
    Private Sub CmbLanguageList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbLanguageList.SelectedIndexChanged
        Try
            System.Windows.Forms.InputLanguage.CurrentInputLanguage = lstInstalledIL(CType(sender, ComboBox).SelectedIndex)
        Catch ex As Exception
            MessageBox.Show("Form Name :- " & Me.Name & vbNewLine & "Function :- CmbLanguageList_SelectedIndexChanged" & vbNewLine & _
                            "Error :- " & ex.Message, "GARVENEX Regional Language Editor", _
                                   MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Restores English input first, then releases the connection by the same rule as FormClosed.
    ''' Me.Close runs even if that step throws.
    ''' </summary>
    Private Sub closeScreen()
        Try
            If englishIndex > -1 Then
                System.Windows.Forms.InputLanguage.CurrentInputLanguage = lstInstalledIL(englishIndex)
            End If


            If cnSqliteRegLong Is Nothing Then
                cnRegLong.Close()
            Else
                cnSqliteRegLong.Cancel()
            End If
            cnRegLong = Nothing
            cnSqliteRegLong = Nothing
        Catch ex As Exception
            'do nothing

        End Try
        Me.Close()
    End Sub

    Private Sub ButClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButClose.Click
        closeScreen()
    End Sub

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal. For example, O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Works row by row. Rows handled before an exception keep their changes, the remaining rows
    ''' are skipped, and the form stays open.
    ''' </summary>
    Private Sub ButSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButSave.Click
        Try

            Dim sql As String = "insert into ppt_unicode_caption ("
            sql = sql & "profileid"
            sql = sql & ",fieldautoid"
            sql = sql & ",unicode_col_name"
            sql = sql & ",unicode_8format"
            sql = sql & ",hexa_code"
            sql = sql & ",unicode_lang_name) values("

            With DataGridView1
                Dim cnt As Long
                Dim profileid, fieldAutoId As Long
                Dim lang_col_name, lang_col_prof, lang_col_asc_val As String
                Dim sqlTmp, sqlCrUp As String
                For cnt = 0 To .Rows.Count - 1

                    profileid = RegLongProfileId
                    ' Column 2 holds fieldautoid, column 1 the regional caption and column 3 the
                    ' language name, as laid out by loadCaption.
                    fieldAutoId = Val(.Rows.Item(cnt).Cells(2).Value.ToString)
                    lang_col_name = ""
                    If Not .Rows.Item(cnt).Cells(1).Value Is Nothing Then
                        lang_col_name = .Rows.Item(cnt).Cells(1).Value.ToString

                    End If
                    lang_col_prof = lang_col_name
                    lang_col_asc_val = StrToHex(lang_col_name)
                    ' loadCaption coalesces this column to an empty string, so the cell is not
                    ' Nothing for loaded rows.
                    Dim lang_col_lang_name As String = .Rows.Item(cnt).Cells(3).Value.ToString

                    ' Existence check that decides between the insert and the update for this
                    ' profile and field.
                    sqlTmp = "select fieldautoid from ppt_unicode_caption where ProfileId=" & profileid & " and FieldAutoId=" & fieldAutoId

                    ' A blank or whitespace-only caption removes the stored row instead of saving
                    ' an empty one.
                    If lang_col_name.Trim <> "" Then
                        sqlCrUp = profileid & ","
                        sqlCrUp = sqlCrUp & fieldAutoId & ","
                        ' SQLite and non-Jet ADO providers get the N'...' national-string prefix;
                        ' the Jet 4.0 OLE DB provider gets a plain quoted literal.
                        If Not cnSqliteRegLong Is Nothing Then
                            sqlCrUp = sqlCrUp & "N'" & SqlText(lang_col_name) & "',"
                        Else
                            If cnRegLong.Provider = "Microsoft.Jet.OLEDB.4.0" Then
                                sqlCrUp = sqlCrUp & "'" & SqlText(lang_col_name) & "',"
                            Else
                                sqlCrUp = sqlCrUp & "N'" & SqlText(lang_col_name) & "',"
                            End If
                        End If

                        ' unicode_8format receives the same text as unicode_col_name, and
                        ' hexa_code receives its StrToHex form.
                        sqlCrUp = sqlCrUp & "'" & SqlText(lang_col_prof) & "',"
                        sqlCrUp = sqlCrUp & "'" & lang_col_asc_val & "',"
                        sqlCrUp = sqlCrUp & "'" & SqlText(lang_col_lang_name) & "')"

                        Dim systemSql As String = "update ppt_unicode_caption set "
                        If Not cnSqliteRegLong Is Nothing Then
                            systemSql = systemSql & "unicode_col_name=N'" & SqlText(lang_col_name) & "'"
                        Else
                            If cnRegLong.Provider = "Microsoft.Jet.OLEDB.4.0" Then
                                systemSql = systemSql & "unicode_col_name='" & SqlText(lang_col_name) & "'"
                            Else
                                systemSql = systemSql & "unicode_col_name=N'" & SqlText(lang_col_name) & "'"
                            End If
                        End If
                        systemSql = systemSql & ",unicode_8format='" & SqlText(lang_col_prof) & "'"
                        systemSql = systemSql & ",hexa_code='" & lang_col_asc_val & "'"
                        systemSql = systemSql & ",unicode_lang_name='" & SqlText(lang_col_lang_name) & "'"
                        systemSql = systemSql & " where profileId=" & profileid & " and FieldAutoId=" & fieldAutoId

                        ' No existing row means insert, built as the shared column list plus this
                        ' row's values; otherwise update the existing row in place.
                        If Not cnSqliteRegLong Is Nothing Then
                            Dim rstCr As New dhSQLite.cRecordset
                            rstCr.OpenRecordset(sqlTmp, cnSqliteRegLong)
                            If rstCr.EOF Then
                                cnSqliteRegLong.Execute(sql & sqlCrUp)
                            Else
                                cnSqliteRegLong.Execute(systemSql)
                            End If
                        Else
                            Dim rstCr As New ADODB.Recordset
                            rstCr.Open(sqlTmp, cnRegLong)
                            If rstCr.EOF Then
                                cnRegLong.Execute(sql & sqlCrUp)
                            Else
                                cnRegLong.Execute(systemSql)
                            End If

                        End If
                    Else
                        ' Deleting a row that does not exist affects nothing, so clearing an
                        ' unsaved caption is harmless.
                        sqlCrUp = "delete from ppt_unicode_caption where ProfileId=" & profileid & " and FieldAutoId=" & fieldAutoId

                        If Not cnSqliteRegLong Is Nothing Then
                            cnSqliteRegLong.Execute(sqlCrUp)
                        Else
                            cnRegLong.Execute(sqlCrUp)
                        End If
                    End If

                Next
            End With
            ' Reached only after every row succeeded; the form then closes itself.
            MessageBox.Show("Record saved.", "GARVENEX Regional Language Editor", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
            closeScreen()

        Catch ex As Exception
            MessageBox.Show("Form Name :- " & Me.Name & vbNewLine & "Function :- ButSave_Click" & vbNewLine & _
                            ex.Message.ToString, "GARVENEX Regional Language Editor", _
                                   MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the hex of each character's Asc code with no padding. For example, "AB" gives
    ''' "4142", while a tab (code 9) gives the single digit "9". An error returns "".
    ''' </summary>
    Public Function StrToHex(ByRef Data As String) As String
        Try
            Dim HexData As String = ""
            Dim sAsciData As String
            Dim sData As String = Data
            Do While (sData.Length > 0)

                sAsciData = Hex(Microsoft.VisualBasic.Asc(sData.Substring(0, 1).ToString))

                sData = sData.Substring(1, sData.Length - 1)

                HexData = HexData & sAsciData
            Loop
            Return HexData
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reads two hex digits per character, so "4142" gives "AB". With an odd length the last digit
    ''' is ignored, so "414" gives "A". Invalid input returns "".
    ''' </summary>
    Public Function HexToStr(ByVal hex As String) As String
        Try
            Dim text As New System.Text.StringBuilder(hex.Length \ 2)
            For i As Integer = 0 To hex.Length - 2 Step 2
                text.Append(Chr(Convert.ToByte(hex.Substring(i, 2), 16)))
            Next
            Return text.ToString()
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Only column 1 is editable, so this runs after a regional caption is typed and records the
    ''' combo's current language for that row. With no language selected, the resulting exception is
    ''' reported.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Try
            With DataGridView1

                .Rows.Item(e.RowIndex).Cells(3).Value = CmbLanguageList.SelectedItem.ToString

            End With
        Catch ex As Exception
            MessageBox.Show("Form Name :- " & Me.Name & vbNewLine & "Function :- DataGridView1_CellEndEdit" & vbNewLine & _
                            ex.Message, "GARVENEX Regional Language Editor", _
                                   MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' The rows of a query on whichever connection the form opened, each as the values of the named columns.
    ''' </summary>
    Private Function readRows(ByVal sql As String, ByVal ParamArray names() As String) As List(Of Object())
        ' rst is late-bound so that the same loop works over both recordset types.
        Dim rows As New List(Of Object())
        Dim rst As Object
        If Not cnSqliteRegLong Is Nothing Then
            rst = New dhSQLite.cRecordset
            rst.OpenRecordset(sql, cnSqliteRegLong)
        Else
            rst = New ADODB.Recordset
            rst.Open(sql, cnRegLong)
        End If
        Do While Not rst.EOF
            ' Each row's values come back in the order of names, so callers index by position.
            rows.Add(names.Select(Function(n) rst.Fields(n).Value).ToArray())
            rst.MoveNext()
        Loop
        Return rows
    End Function

    ''' <summary>
    ''' The name of profile RegLongProfileId in ppt_profile_mast.
    ''' </summary>
    Private Function setProfileName() As String
        ' Reads every profile and filters here, returning the first whose profileid matches
        ' numerically, or "" when none does.
        For Each row In readRows("select profileid, profile_name from ppt_profile_mast", "profileid", "profile_name")
            If Val(row(0).ToString) = RegLongProfileId Then Return row(1).ToString
        Next
        Return ""
    End Function

    ''' <summary>
    ''' One row per field of the profile (ppt_profile_fields): column 0 the field's caption, column 1 its
    ''' regional caption, column 2 fieldautoid and column 3 the caption's language, from ppt_unicode_caption.
    ''' </summary>
    Private Sub loadCaption()
        ' The left join keeps fields that have no caption yet, and coalesce turns their missing
        ' values into empty strings.
        Dim sql As String = "select f.profileid, f.fieldautoid, f.field_caption, coalesce(u.unicode_col_name, '') as unicode_col_name, "
        sql = sql & "coalesce(u.unicode_lang_name, '') as unicode_lang_name from ppt_profile_fields f left join ppt_unicode_caption u "
        sql = sql & "on u.profileid = f.profileid and u.fieldautoid = f.fieldautoid order by f.fieldautoid"
        With DataGridView1
            ' With no new-row placeholder, every grid row is a real field that ButSave can read.
            .AllowUserToAddRows = False
            .Columns.Clear()
            .Columns.Add("field_caption", "Caption")
            .Columns.Add("unicode_col_name", "Regional caption")
            .Columns.Add("fieldautoid", "Field")
            .Columns.Add("unicode_lang_name", "Language")
            ' Everything except the regional caption column is read-only.
            .Columns(0).ReadOnly = True
            .Columns(2).ReadOnly = True
            .Columns(3).ReadOnly = True
            For Each row In readRows(sql, "profileid", "field_caption", "unicode_col_name", "fieldautoid", "unicode_lang_name")
                ' Rows are filtered to the current profile here rather than in SQL. The row values
                ' are mapped to the grid columns as caption, regional caption, fieldautoid and
                ' language.
                If Val(row(0).ToString) = RegLongProfileId Then .Rows.Add(row(1), row(2), row(3), row(4))
            Next
        End With
    End Sub

End Class
