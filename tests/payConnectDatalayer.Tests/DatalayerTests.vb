Imports System.IO
Imports payConnectDatalayer

' Runs against the SQL Server stand-in and the product folder that stubs/standins.sh lays out.
Public Class DatalayerTests

    <Fact>
    Public Sub ReadsAValueThroughTheProductsConnection()
        Dim licence As String = Guid.NewGuid().ToString()
        ' The licence is a new GUID on each run, so the inserted row is the only match.
        Sql("RPOS7", "insert into med_shop_mast (MSM_DEFAULT, MSM_RAD_LIC_NO, MSM_RCVER) values (0, @p0, '7.2.5')", licence)
        Dim pd As New payConnectDatalayer("RPOS7")
        ' The GUID is stored in lower case but looked up in upper case, so the match depends on
        ' the database comparing case-insensitively.
        Assert.Equal("7.2.5", pd.getValueFromTbl("select MSM_RCVER from med_shop_mast where MSM_RAD_LIC_NO = '" & licence.ToUpper() & "'", pd.baseDbName))
        ' When no row matches, the result is an empty string.
        Assert.Equal("", pd.getValueFromTbl("select MSM_RCVER from med_shop_mast where MSM_RAD_LIC_NO = 'none'", pd.baseDbName))
    End Sub

    <Theory>
    <InlineData("RPOS7", "RPOS7", "RPOS7TracDB", "MedAudDBRPOS7")>
    <InlineData("RPOS6", "medishopdb", "RPOSTracDB", "rposauditdb")>
    <InlineData("RPOS6.5", "medishopdb", "RPOSTracDB", "rposauditdb")>
    <InlineData("DE", "AlreLin", "DETRACDB", "MedAudDBDE")>
    Public Sub NamesTheDatabasesOfEachProduct(product As String, base As String, trac As String, aud As String)
        Dim pd As New payConnectDatalayer(product)
        ' Each product selects its own base, tracking and audit database names.
        Assert.Equal({base, trac, aud}, {pd.baseDbName, pd.TracDbName, pd.AudDbName})
    End Sub

    <Fact>
    Public Sub LogsAFailingQueryInsteadOfThrowing()
        Dim pd As New payConnectDatalayer("RPOS7")
        ' The unknown column makes the query fail. The method returns an empty string and writes
        ' the error to its log under the base directory.
        Assert.Equal("", pd.getValueFromTbl("select no_such_column from med_shop_mast", "RPOS7"))
        Dim log As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs", "payConnectDatalayer_log.txt"))
        Assert.Contains("no_such_column", log)
    End Sub

    <Fact>
    Public Sub InfoWritesItsLineUnderBinnLogs()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(folder)
        Dim before As String = Environment.CurrentDirectory
        Try
            ' clsLogs places Binn\logs under the working directory. The test therefore points it
            ' at a fresh temp folder and restores it in Finally for the other tests.
            Environment.CurrentDirectory = folder
            Dim logs As New clsLogs("Tests")
            logs.info("loyalty reply 200")
        Finally
            Environment.CurrentDirectory = before
        End Try
        Assert.Contains("INFO Message : loyalty reply 200", File.ReadAllText(Path.Combine(folder, "Binn", "logs", "Tests_log.log")))
    End Sub

    <Fact>
    Public Sub StartsAndEndsTheTouchKeyboard()
        Dim pd As New payConnectDatalayer("RPOS7")
        Dim keyboard As New TochKeyboard()
        keyboard.callTouchKeyboard(100, 200)
        ' Polls for up to 5000 ms for a touch keyboard process to appear, then for up to 5000 ms
        ' for all of them to end.
        Assert.True(Threading.SpinWait.SpinUntil(Function() KeyboardsRunning() > 0, 5000))
        keyboard.killTouchKeyboard()
        Assert.True(Threading.SpinWait.SpinUntil(Function() KeyboardsRunning() = 0, 5000))
    End Sub

    Private Shared Function KeyboardsRunning() As Integer
        Return Process.GetProcesses().Count(Function(p)
                                                Try
                                                    ' ProcessName throws InvalidOperationException for a
                                                    ' process that exited after GetProcesses listed it.
                                                    Return p.ProcessName.ToLower().Contains("touchkeyboard")
                                                Catch ex As InvalidOperationException
                                                    Return False ' ended meanwhile
                                                End Try
                                            End Function)
    End Function
End Class
