' Stand-in for the dhSQLite COM wrapper (not part of the suite, no COM here): only what 009 calls,
' over Microsoft.Data.Sqlite and this machine's SQLite library. Unicode literals N'...' are taken as
' '...', as 009 sends them.

Public Class cConnection
    Friend db As SqliteConnection

    Shared Sub New()
        SQLitePCL.Batteries_V2.Init()
    End Sub

    Public Function OpenDB(ByVal fileName As String) As Boolean
        db = New SqliteConnection("Data Source=" & fileName)
        db.Open()
        Return True
    End Function

    ''' <summary>The statement with N'...' literals as SQLite's '...'.</summary>
    Friend Shared Function Plain(ByVal sql As String) As String
        Dim text As New Text.StringBuilder
        Dim quoted = False
        For i = 0 To sql.Length - 1
            If sql(i) = "'"c Then quoted = Not quoted
            If Not quoted AndAlso (sql(i) = "N"c Or sql(i) = "n"c) AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "'"c AndAlso
               (i = 0 OrElse Not Char.IsLetterOrDigit(sql(i - 1))) Then Continue For
            text.Append(sql(i))
        Next
        Return text.ToString()
    End Function

    Public Sub Execute(ByVal sql As String)
        Using cmd = db.CreateCommand()
            cmd.CommandText = Plain(sql)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Ends the work on the file and releases it.</summary>
    Public Sub Cancel()
        db.Close()
    End Sub
End Class

''' <summary>The rows are read at OpenRecordset.</summary>
Public Class cRecordset
    Private rows As New List(Of Dictionary(Of String, Object))
    Private position As Integer

    Public Sub OpenRecordset(ByVal sql As String, ByVal connection As cConnection)
        rows.Clear()
        position = 0
        Using cmd = connection.db.CreateCommand()
            cmd.CommandText = cConnection.Plain(sql)
            Using reader = cmd.ExecuteReader()
                While reader.Read()
                    Dim row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                    For i = 0 To reader.FieldCount - 1
                        row(reader.GetName(i)) = reader.GetValue(i)
                    Next
                    rows.Add(row)
                End While
            End Using
        End Using
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return position >= rows.Count
        End Get
    End Property

    Public ReadOnly Property Fields(ByVal name As String) As cField
        Get
            Return New cField(rows(position)(name))
        End Get
    End Property

    Public Sub MoveNext()
        position += 1
    End Sub
End Class

Public Class cField
    Public ReadOnly Property Value As Object

    Friend Sub New(ByVal value As Object)
        Me.Value = value
    End Sub
End Class
