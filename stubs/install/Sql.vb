' Part of the installer stand-in: runs a file of SQL statements against a catalog of the database,
' as the installer's database scripts would (for sample data in tries).
' Usage: Install.exe --sql CATALOG FILE [DATA_SOURCE]
Imports System.Data.SqlClient

Public Module Sql
    Public Sub RunFile(ByVal catalog As String, ByVal file As String, ByVal dataSource As String)
        Using con As New SqlConnection("Data Source=" & dataSource & ";User Id=sa;Password=sa;Initial Catalog=" & catalog)
            con.Open()
            Dim cmd As New SqlCommand(IO.File.ReadAllText(file), con)
            Console.WriteLine(cmd.ExecuteNonQuery() & " rows in " & catalog)
        End Using
    End Sub
End Module
