Imports System.Data.SqlClient

''' <summary>
''' Shared by the VB test projects: direct access to the SQL Server stand-in that
''' stubs/standins.sh starts, to the product folder it lays out, and to the print system (CUPS).
''' </summary>
Public Module StandIn
    Public ReadOnly DataSource As String = If(Environment.GetEnvironmentVariable("SQL_STANDIN"), "127.0.0.1,14330")

    Public Function ProductFolder() As String
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Evvevo")
            Return CStr(key.GetValue("RPOS7PATH"))
        End Using
    End Function

    ''' <summary>Runs the statements with @p0, @p1, ... bound to values (Nothing as NULL); returns the first cell, if any.</summary>
    Public Function Sql(ByVal catalog As String, ByVal statements As String, ParamArray values As Object()) As Object
        Using con As New SqlConnection("Data Source=" & DataSource & ";User Id=sa;Password=sa;Initial Catalog=" & catalog)
            con.Open()
            Dim cmd As New SqlCommand(statements, con)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Runs a CUPS command (lpadmin, lpoptions, ...) to its end.</summary>
    Public Sub Cups(ByVal program As String, ByVal arguments As String)
        Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False}).WaitForExit()
    End Sub
End Module
