' Example host for 012, playing the POS: sends each request JSON (one a line, from a file or
' standard input) with an optional XML file to payConnectClass.selectOpr, in order and in one
' process as the POS does in a session, and prints each reply.
' Usage: PayConnectHost.exe [REQUESTS.json|-] [REQUEST.xml]
Module Program
    Sub Main(ByVal args As String())
        Dim requests As String = If(args.Length > 0 AndAlso args(0) <> "-", IO.File.ReadAllText(args(0)), Console.In.ReadToEnd())
        Dim xml As String = If(args.Length > 1, IO.File.ReadAllText(args(1)), "")
        Dim pos As New payConnect.payConnectClass()
        For Each json In requests.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(line) line.Trim() <> "")
            Console.WriteLine(pos.selectOpr(json, xml))
        Next
    End Sub
End Module
