' Example host for 012, playing the POS: sends a request JSON (a file, or standard input) and an
' optional XML file to payConnectClass.selectOpr and prints the reply.
' Usage: PayConnectHost.exe [REQUEST.json|-] [REQUEST.xml]
Module Program
    Sub Main(ByVal args As String())
        Dim json As String = If(args.Length > 0 AndAlso args(0) <> "-", IO.File.ReadAllText(args(0)), Console.In.ReadToEnd())
        Dim xml As String = If(args.Length > 1, IO.File.ReadAllText(args(1)), "")
        Console.WriteLine(New payConnect.payConnectClass().selectOpr(json, xml))
    End Sub
End Module
