' Stand-in for Microsoft ActiveX Data Objects (ADODB; not part of the suite, no COM here): only what
' 009 calls, over SqlClient. The connection string's Provider is kept in Provider and the rest is
' handed to SqlClient, so SQL Server connection strings reach the SQL stand-in.

Public Enum CursorLocationEnum
    adUseServer = 2
    adUseClient = 3
End Enum

Public Class Connection
    Friend sql As SqlConnection

    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer
    Public Property Provider As String = "MSDASQL"

    Public Sub Open(ByVal connectionString As String)
        Dim keys As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
        If keys.ContainsKey("Provider") Then
            Provider = CStr(keys("Provider"))
            keys.Remove("Provider")
        End If
        sql = New SqlConnection(keys.ConnectionString)
        sql.Open()
    End Sub

    Public Sub Execute(ByVal commandText As String)
        Using cmd As New SqlCommand(commandText, sql)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Close()
        sql.Close()
    End Sub
End Class

''' <summary>A client-side recordset: the rows are read at Open.</summary>
Public Class Recordset
    Private rows As DataTable
    Private position As Integer

    Public Sub Open(ByVal source As String, ByVal activeConnection As Connection)
        rows = New DataTable()
        Using adapter As New SqlDataAdapter(source, activeConnection.sql)
            adapter.Fill(rows)
        End Using
        position = 0
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return position >= rows.Rows.Count
        End Get
    End Property

    Public ReadOnly Property Fields(ByVal name As String) As Field
        Get
            Return New Field(rows.Rows(position)(name))
        End Get
    End Property

    Public Sub MoveNext()
        position += 1
    End Sub
End Class

Public Class Field
    Public ReadOnly Property Value As Object

    Friend Sub New(ByVal value As Object)
        Me.Value = value
    End Sub
End Class
