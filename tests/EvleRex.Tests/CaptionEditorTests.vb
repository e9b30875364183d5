''' <summary>
''' The EasyPrint profile captions editor (showRegionalEditor), on an SQLite file and on a
''' connection string.
''' </summary>
Public Class CaptionEditorTests
    ''' <summary>
    ''' Profile 7 has two fields, and only field 1 has a caption ('old', with no language). Profile
    ''' 8 is added so the editor has to select by profile id; the SQLite test runs this script one
    ''' statement at a time.
    ''' </summary>
    Private Const Profile As String = "insert into ppt_profile_mast values (7, 'Sales invoice'); insert into ppt_profile_mast values (8, 'Receipt'); " &
        "insert into ppt_profile_fields values (7, 1, 'Bill No'); insert into ppt_profile_fields values (7, 2, 'Customer'); insert into ppt_profile_fields values (8, 1, 'Amount'); " &
        "insert into ppt_unicode_caption (profileid, fieldautoid, unicode_col_name, unicode_lang_name) values (7, 1, 'old', 'Tamil')"

    ''' <summary>Opens the editor on profile 7, checks what it shows, and enters a caption for each field.</summary>
    Private Shared Function EditProfile7(ByVal connection As String) As List(Of String)
        ' Each grid row is recorded as field caption, regional caption and field number, after the
        ' profile name from the label.
        Dim shown As New List(Of String)
        Using driver = New Dialogs().On("FrmUniCodeEditer", Sub(form)
                                                                Dim grid = Dialogs.Control(Of DataGridView)(form, "DataGridView1")
                                                                shown.Add(Dialogs.Control(Of Label)(form, "LblProfileName").Text)
                                                                shown.AddRange(grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value & "|" & r.Cells(1).Value & "|" & r.Cells(2).Value)))
                                                                ' Row 0's caption is cleared and row 1's is filled.
                                                                ' Both tests then expect only the row for field 2,
                                                                ' so the save must drop the cleared caption and
                                                                ' write nothing for it.
                                                                grid.Rows(0).Cells(1).Value = ""
                                                                grid.Rows(1).Cells(1).Value = "வாடிக்கையாளர்"
                                                                grid.Rows(1).Cells(3).Value = "Tamil"
                                                                Dialogs.Control(Of Button)(form, "ButSave").PerformClick()
                                                            End Sub)
            ' Messages caught by the driver during the call are added after the grid lines, so
            ' "Record saved." comes last in the expected list.
            Call New ComGARVENEX().showRegionalEditor(connection, 7)
            shown.AddRange(driver.Messages)
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub CaptionsOfAProfileInAnSQLiteFileAreSaved()
        ' The temporary file becomes the SQLite database; its tables have the columns that the
        ' editor reads and writes.
        Dim file = IO.Path.GetTempFileName()
        Dim db As New dhSQLite.cConnection
        db.OpenDB(file)
        For Each statement In ("create table ppt_profile_mast (profileid int, profile_name text); create table ppt_profile_fields (profileid int, fieldautoid int, field_caption text); " &
                               "create table ppt_unicode_caption (profileid int, fieldautoid int, unicode_col_name text, unicode_8format text, hexa_code text, unicode_lang_name text); " & Profile).Split(";"c)
            ' Blank pieces from the split are skipped.
            If statement.Trim() <> "" Then db.Execute(statement)
        Next
        Assert.Equal({"Sales invoice", "Bill No|old|1", "Customer||2", "Record saved."}, EditProfile7(file))
        Dim rows As New dhSQLite.cRecordset
        rows.OpenRecordset("select * from ppt_unicode_caption", db)
        Assert.Equal("7 2 வாடிக்கையாளர் Tamil", rows.Fields("profileid").Value & " " & rows.Fields("fieldautoid").Value & " " & rows.Fields("unicode_col_name").Value & " " & rows.Fields("unicode_lang_name").Value)
        ' After the single expected row, EOF must be true, which proves the table holds nothing
        ' else.
        rows.MoveNext()
        Assert.True(rows.EOF)
        ' Cancel closes the connection first, because the file is still open until then.
        db.Cancel()
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub CaptionsOfAProfileInTheDatabaseAreSaved()
        ' A fresh catalog for each run keeps rows from earlier runs out of the counts.
        Dim catalog = "ppt" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Sql(catalog, Profile)
        Assert.Equal({"Sales invoice", "Bill No|old|1", "Customer||2", "Record saved."},
                     EditProfile7("Provider=SQLOLEDB;Data Source=" & StandIn.DataSource & ";Initial Catalog=" & catalog & ";User ID=sa;Password=sa"))
        ' The trailing count must be 1, which shows the cleared caption for field 1 was removed
        ' and not kept.
        Assert.Equal("7 2 வாடிக்கையாளர் Tamil 1", Sql(catalog, "select cast(profileid as varchar) + ' ' + cast(fieldautoid as varchar) + ' ' + unicode_col_name + ' ' + unicode_lang_name + ' ' + cast((select count(*) from ppt_unicode_caption) as varchar) from ppt_unicode_caption"))
    End Sub
End Class
