' A program's use of 005's clsData: the database and login from localdata.ini in the program's
' folder less "Binn" (so the program sits in <product>\Binn), the server from the command line.
' It connects, then runs one request per line (stdin):
'   table SQL | dataset SQL | value SQL | reader SQL | exec SQL | begin | commit | rollback | identity
'   grouping     shows an UltraDayView's grouping properties in a PropertyGrid
' Usage: SolmeVoExample.exe "data source=SERVER;" < requests
Module Program
    <STAThread>
    Function Main() As Integer
        Dim data As New SolmeVo.clsData()
        Try
            data.DB_CONNECT()
        Catch ex As Exception
            Console.WriteLine("error: " & ex.Message)
            Return 1
        End Try
        Console.WriteLine("connected")
        Dim line As String = Console.ReadLine()
        While line IsNot Nothing
            Dim request = line.Split({" "c}, 2)
            Dim sql = If(request.Length > 1, request(1), "")
            Try
                Select Case request(0)
                    Case "table" : Print(data.GET_TABLE(sql))
                    Case "dataset" : For Each table As DataTable In data.GET_DATASET(sql).Tables : Print(table) : Next
                    Case "value" : Console.WriteLine(data.Get_Value_From_Table(sql))
                    Case "reader"
                        Dim reader = data.GET_READ_ONLY_DATA(sql)
                        While reader.Read()
                            Console.WriteLine(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader(i).ToString())))
                        End While
                        reader.Close()
                    Case "exec" : data.Execute_statement(sql) : Console.WriteLine("done")
                    Case "begin" : data.Begin_Tran()
                    Case "commit" : data.Commit_Tran()
                    Case "rollback" : data.Rollback_Tran()
                    Case "identity" : Console.WriteLine(data.get_identity())
                    Case "grouping"
                        Dim view As New Infragistics.Win.UltraWinSchedule.UltraDayView()
                        Dim form As New Form With {.Text = "Day view: appointment grouping", .Width = 420, .Height = 520}
                        form.Controls.Add(New PropertyGrid With {.Dock = DockStyle.Fill, .SelectedObject = New SolmeVo.UltraDayViewAppointmentGroupingProperties(view)})
                        Application.Run(form)
                        Console.WriteLine("grouping style " & view.GroupingStyle.ToString())
                End Select
            Catch ex As Exception
                Console.WriteLine("error: " & ex.Message)
            End Try
            line = Console.ReadLine()
        End While
        data.DB_DISCONNECT()
        Return 0
    End Function

    Private Sub Print(ByVal table As DataTable)
        For Each row As DataRow In table.Rows
            Console.WriteLine(String.Join("|", row.ItemArray.Select(Function(v) v.ToString())))
        Next
    End Sub
End Module
