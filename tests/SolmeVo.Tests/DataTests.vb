''' <summary>
''' clsData as a program uses it: the example program (examples/SolmeVoExample) run from a Binn
''' folder whose parent holds the product's localdata.ini, with the server on its command line.
''' </summary>
Public Class DataTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh temp folder per test gets the layout the program expects: Binn for the program,
    ''' localdata.ini one level above.
    ''' </summary>
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "SolmeVo" & Guid.NewGuid().ToString("N").Substring(0, 6))
    ''' <summary>
    ''' The random area code keys the rows this test writes into shared tables, so other runs do not
    ''' disturb its counts.
    ''' </summary>
    Private ReadOnly code As Integer = New Random().Next(100000, 999999)

    Public Sub New()
        Dim binn = IO.Path.Combine(folder, "Binn")
        IO.Directory.CreateDirectory(binn)
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        ' The managed libraries, native .so files and the example program are copied together, so
        ' the program runs entirely from Binn.
        For Each file In IO.Directory.GetFiles(here, "*.dll").Concat(IO.Directory.GetFiles(here, "*.so")).Append(IO.Path.Combine(here, "SolmeVoExample.exe"))
            IO.File.Copy(file, IO.Path.Combine(binn, IO.Path.GetFileName(file)))
        Next
        IO.File.Copy(IO.Path.Combine(ProductFolder(), "localdata.ini"), IO.Path.Combine(folder, "localdata.ini"))
        ' Every query test reads this row back by its code.
        Sql("RPOS7", "insert into med_area_code values (@p0, 'Central')", code)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(folder, True)
    End Sub

    ''' <summary>The program's output for these requests, and its exit code.</summary>
    Private Function Run(ByVal commandLine As String, ByVal ParamArray requests As String()) As String
        ' The exe path is quoted so a temp path with spaces stays one argument. commandLine is
        ' appended exactly as given.
        Dim start As New ProcessStartInfo("mono", """" & IO.Path.Combine(folder, "Binn", "SolmeVoExample.exe") & """ " & commandLine) With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True}
        Using program = Process.Start(start)
            For Each request In requests
                program.StandardInput.WriteLine(request)
            Next
            ' Closing stdin marks the end of the requests. Reading all output before WaitForExit
            ' keeps a full pipe from blocking both processes.
            program.StandardInput.Close()
            Dim output = program.StandardOutput.ReadToEnd()
            program.WaitForExit()
            ' Carriage returns are dropped so expected text can use LF alone. The exit code is
            ' appended as a last line.
            Return output.Replace(vbCr, "") & "exit " & program.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub TheServerIsTakenFromTheCommandLineAndEachQueryFormReads()
        Dim query = "select mac_code, mac_name from med_area_code where mac_code = " & code
        ' table, dataset and reader each print the row as "code|Central". value prints only the
        ' first cell, so the code appears alone at the end.
        Assert.Equal("connected" & vbLf & String.Concat(Enumerable.Repeat(code & "|Central" & vbLf, 3)) & code & vbLf & "exit 0",
                     Run("""data source=" & StandIn.DataSource & ";""", "table " & query, "dataset " & query, "reader " & query, "value " & query))
        ' Without one, the server is this machine's default instance; a server that does not answer fails the connection.
        Assert.Equal("connected" & vbLf & "Central" & vbLf & "exit 0", Run("", "value select mac_name from med_area_code where mac_code = " & code))
        Assert.Equal("connected" & vbLf & "Central" & vbLf & "exit 0", Run("data source=" & StandIn.DataSource, "value select mac_name from med_area_code where mac_code = " & code)) ' no ";" after it
        Assert.StartsWith("error: ", Run("""x data source=127.0.0.1,1;Connect Timeout=2"""))
    End Sub

    <Fact>
    Public Sub ATransactionKeepsItsStatementsOnCommitAndDropsThemOnRollback()
        Dim insert = "exec insert into MED_DIGITAL_TRAN_HISTORY (MDTH_VENDOR_CODE, MDTH_TXNID) values (" & code & ", 'T')"
        ' Two inserts run under rollback and one under commit, so the final count of 1 shows the
        ' rollback dropped both of its inserts. lines(2) is what identity printed.
        Dim output = Run("""data source=" & StandIn.DataSource & ";""", "begin", insert, "identity", "commit", "begin", insert, insert, "rollback",
                         "value select count(*) from MED_DIGITAL_TRAN_HISTORY where MDTH_VENDOR_CODE = " & code)
        Dim lines = output.Split(CChar(vbLf))
        Assert.Equal({"connected", "done", lines(2), "done", "done", "1", "exit 0"}, lines)
        ' The identity printed inside the committed transaction equals the TSID of the one row
        ' that survived.
        Assert.Equal(Sql("RPOS7", "select MDTH_TSID from MED_DIGITAL_TRAN_HISTORY where MDTH_VENDOR_CODE = @p0", code).ToString(), lines(2))
    End Sub

    <Fact>
    Public Sub AFailingStatementReachesTheCallerAndTheConnectionGoesOn()
        Dim output = Run("""data source=" & StandIn.DataSource & ";""", "exec update no_such_table set x = 1", "value select mac_name from med_area_code where mac_code = " & code)
        ' The error line must name the missing table. Any lines may follow it, as long as the
        ' later query still prints Central and the program exits 0.
        Assert.Matches("^connected\nerror: [^\n]*no_such_table[^\n]*\n(.*\n)*Central\nexit 0$", output)
    End Sub

    <Fact>
    Public Sub TheEncryptedLoginEndsInTheLicenceRefusal()
        ' These settings turn on the encrypted login. The program then exits with code 1 after
        ' printing the licence refusal.
        IO.File.AppendAllText(IO.Path.Combine(folder, "localdata.ini"), "dsenabled=1" & vbCrLf & "ds_username=abc" & vbCrLf & "ds_password=def" & vbCrLf)
        Assert.Equal("error: Licence refused: no licence server here." & vbLf & "exit 1", Run("""data source=" & StandIn.DataSource & ";"""))
    End Sub

    <Fact>
    Public Sub GroupingPropertiesPassValuesThroughToTheirView()
        Dim day As New UltraDayView()
        Dim dayGrouping As New UltraDayViewAppointmentGroupingProperties(day)
        ' Values set on the grouping object must show up on the view it wraps.
        dayGrouping.GroupingStyle = DayViewGroupingStyle.OwnersWithinDates
        dayGrouping.MaximumVisibleDays = 3
        day.AllowColumnResizing = DefaultableBoolean.Default
        Assert.Equal(DayViewGroupingStyle.OwnersWithinDates, day.GroupingStyle)
        Assert.Equal(3, day.MaximumVisibleDays)
        ' The view's Default setting resolves to True through the grouping object.
        Assert.True(dayGrouping.AllowColumnResizingResolved)
        Dim timeline As New UltraTimelineView()
        Dim timelineGrouping As New UltraTimelineViewAppointmentGroupingProperties(timeline)
        timelineGrouping.MaximumOwnersInView = 4
        Assert.Equal(4, timeline.MaximumOwnersInView)
        Dim month As New UltraMonthViewSingleBase With {.ShowOwnerHeader = DefaultableBoolean.False}
        ' Reading goes through to the view as well: the month view's False comes back out.
        Assert.Equal(DefaultableBoolean.False, New UltraMonthViewSingleBaseAppointmentGroupingProperties(month).ShowOwnerHeader)
    End Sub
End Class
