' Stand-in for the maker's data-access class Evvevo.Data.RayADO (not in the repository): only what
' 005's clsData calls, over SqlClient. Statements run in the open transaction, if any.
Public Class RayADO
    Private connection As SqlConnection
    Private transaction As SqlTransaction

    Public Property ConnectionString As String

    Public Shared Function GetSqlClientWrapper() As RayADO
        Return New RayADO()
    End Function

    Public Sub Connect()
        connection = New SqlConnection(ConnectionString)
        connection.Open()
    End Sub

    Public Sub Disconnect()
        connection.Close()
    End Sub

    Private Function Command(ByVal sql As String) As SqlCommand
        Return New SqlCommand(sql, connection, transaction)
    End Function

    Public Function GetDataSet(ByVal sql As String) As DataSet
        Dim result As New DataSet()
        Using adapter As New SqlDataAdapter(Command(sql))
            adapter.Fill(result)
        End Using
        Return result
    End Function

    Public Function ExecuteNonQuery(ByVal sql As String) As Integer
        Using cmd = Command(sql)
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function ExecuteReader(ByVal sql As String) As SqlDataReader
        Return Command(sql).ExecuteReader()
    End Function

    Public Sub BeginTransaction()
        transaction = connection.BeginTransaction()
    End Sub

    Public Sub CommitTransaction()
        transaction.Commit()
        transaction = Nothing
    End Sub

    Public Sub RollbackTransaction()
        transaction.Rollback()
        transaction = Nothing
    End Sub
End Class
