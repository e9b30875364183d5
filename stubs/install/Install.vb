' Stand-in for the POS installer (not part of the suite): lays out a product folder for tries and
' tests, as the installer would, with the suite's own encryption (fnencrypt):
'   <folder>\localdata.ini        [LOCAL] DBNAME, the encrypted SQL login, data source and MainDB and
'                                 AccountsDB (005's databases), RPOSPATH,
'                                 GFTSERVER (the update server's address), FINJASERVER and
'                                 FINJAGATEWAY (004's Finja servers), MOSAMBEESERVER (008's), all
'                                 pointing at the stand-ins on this machine
'   <folder>\NewPrePrinting.exe  the EasyPrint designer stand-in, which 009's preview starts
'   <folder>\Binn\payConnect\     TouchKeyboard.exe, 012's dllConfig.ini; Binn\logs for the parts' logs
'   HKCU\Software\Evvevo          RPOS7PATH, RPOSPATH, DEPATH, NTPATH, TRUEPOSPATH pointing at the folder
' Usage: Install.exe FOLDER [DATA_SOURCE [DBNAME]]   (data source default 127.0.0.1,14330)
'        Install.exe --sql CATALOG FILE [DATA_SOURCE]  (see Sql.vb)
Imports payConnectDatalayer

Public Module Install
    Public Function Main(ByVal args As String()) As Integer
        If args.Length < 1 OrElse (args(0) = "--sql" And args.Length < 3) Then
            Console.WriteLine("usage: Install.exe FOLDER [DATA_SOURCE [DBNAME]] | --sql CATALOG FILE [DATA_SOURCE]")
            Return 2
        End If
        If args(0) = "--sql" Then
            RunFile(args(1), args(2), If(args.Length > 3, args(3), "127.0.0.1,14330"))
            Return 0
        End If
        LayOut(args(0), If(args.Length > 1, args(1), "127.0.0.1,14330"), If(args.Length > 2, args(2), "RPOS7"))
        Console.WriteLine("Product folder laid out: " & IO.Path.GetFullPath(args(0)))
        Return 0
    End Function

    Public Sub LayOut(ByVal folder As String, ByVal dataSource As String, ByVal dbName As String)
        folder = IO.Path.GetFullPath(folder)
        Dim payConnectFolder As String = IO.Path.Combine(folder, "Binn", "payConnect")
        IO.Directory.CreateDirectory(payConnectFolder)
        IO.Directory.CreateDirectory(IO.Path.Combine(folder, "Binn", "logs"))
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        For Each file In {"TouchKeyboard.exe", "dllConfig.ini"}
            IO.File.Copy(IO.Path.Combine(here, file), IO.Path.Combine(payConnectFolder, file), True)
        Next
        IO.File.Copy(IO.Path.Combine(here, "NewPrePrinting.exe"), IO.Path.Combine(folder, "NewPrePrinting.exe"), True)

        ' Windows-1252 text, as the installer writes it. (Mono cannot pass the encrypted values,
        ' characters 128-255, through a VB Declare's ByVal String, so the file is written here.)
        Dim encrypted As New Dictionary(Of String, String) From {
            {"username", "sa"}, {"pwassword", "sa"}, {"datasourcename", dataSource}, {"sqltype", "sqlserver"},
            {"instype", "server"}, {"clientdatasourcename", dataSource}, {"MainDB", dbName}, {"AccountsDB", dbName}}
        Dim lines As New List(Of String) From {"[LOCAL]", "DBNAME=" & dbName}
        For Each entry In encrypted
            lines.Add(entry.Key & "=" & fnencrypt(entry.Value, "lambent"))
        Next
        lines.Add("RPOSPATH=" & folder)
        lines.Add("GFTSERVER=http://127.0.0.1/sam/")
        lines.Add("FINJASERVER=http://127.0.0.1:14350")
        lines.Add("FINJAGATEWAY=http://127.0.0.1:14350")
        lines.Add("MOSAMBEESERVER=http://127.0.0.1:14360")
        IO.File.WriteAllLines(IO.Path.Combine(folder, "localdata.ini"), lines, Text.Encoding.GetEncoding(1252))

        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Evvevo")
            For Each name In {"RPOS7PATH", "RPOSPATH", "DEPATH", "NTPATH", "TRUEPOSPATH"}
                key.SetValue(name, folder)
            Next
        End Using
    End Sub
End Module
