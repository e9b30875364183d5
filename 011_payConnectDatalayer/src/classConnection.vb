Imports System.Data.Common

''' <summary>
''' One database of the suite, reached with the settings of localdata.ini through getConnection.
''' The connection opens at the first call. GetDataTable, and a call made with closeAfter = True,
''' close it again when done, unless they ran inside the transaction they were given.
''' GetDataTable, GetValueFromTbl and ExecuteQry log a failure and go on; ExecuteQryUHE leaves
''' the exception to its caller.
''' </summary>
Public Class classConnection
    Private con As Object
    Private ReadOnly dbName As String
    Private ReadOnly isClientOffline As Boolean

    Public Sub New(ByVal dbName As String, Optional ByVal isClientOffline As Boolean = False)
        Me.dbName = dbName
        Me.isClientOffline = isClientOffline
    End Sub

    Private Function NewCommand(ByVal qry As String, ByVal trans As DbTransaction, ByVal timeout As Integer) As DbCommand
        Dim connection As DbConnection
        If trans IsNot Nothing Then
            connection = trans.Connection
        Else
            If con Is Nothing OrElse con.State <> ConnectionState.Open Then
                If Not getConnection(dbName, con, isClientOffline) Then Throw New InvalidOperationException("No connection to database " & dbName)
            End If
            connection = con
        End If
        Dim cmd As DbCommand = connection.CreateCommand()
        cmd.CommandText = qry
        cmd.Transaction = trans
        cmd.CommandTimeout = timeout
        Return cmd
    End Function

    Private Sub Done(ByVal closeAfter As Boolean, ByVal trans As DbTransaction)
        If closeAfter And trans Is Nothing Then closeConnection()
    End Sub

    Public Function GetDataTable(ByVal qry As String, Optional ByVal trans As DbTransaction = Nothing) As DataTable
        Try
            Using reader As DbDataReader = NewCommand(qry, trans, 30).ExecuteReader()
                Dim dt As New DataTable
                dt.Load(reader)
                Done(True, trans)
                Return dt
            End Using
        Catch ex As Exception
            WriteErrorLog(ex.Message & vbCrLf & qry, True, "classConnection", "GetDataTable", False)
            Return Nothing
        End Try
    End Function

    Public Function GetValueFromTbl(ByVal qry As String, ByVal closeAfter As Boolean, ByVal trans As DbTransaction, ByVal timeout As Integer) As String
        Try
            Dim value As Object = NewCommand(qry, trans, timeout).ExecuteScalar()
            Done(closeAfter, trans)
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return value.ToString()
        Catch ex As Exception
            WriteErrorLog(ex.Message & vbCrLf & qry, True, "classConnection", "GetValueFromTbl", False)
            Return ""
        End Try
    End Function

    Public Sub ExecuteQry(ByVal qry As String, ByVal closeAfter As Boolean, ByVal trans As DbTransaction, ByVal timeout As Integer)
        Try
            ExecuteQryUHE(qry, closeAfter, trans, timeout)
        Catch ex As Exception
            WriteErrorLog(ex.Message & vbCrLf & qry, True, "classConnection", "ExecuteQry", False)
        End Try
    End Sub

    Public Sub ExecuteQryUHE(ByVal qry As String, ByVal closeAfter As Boolean, Optional ByVal trans As DbTransaction = Nothing, Optional ByVal timeout As Integer = 30)
        NewCommand(qry, trans, timeout).ExecuteNonQuery()
        Done(closeAfter, trans)
    End Sub

    ''' <summary>A command for qry with the values bound to @p0, @p1, ... (Nothing as NULL).</summary>
    Private Function ParamCommand(ByVal qry As String, ByVal values() As Object) As DbCommand
        Dim cmd As DbCommand = NewCommand(qry, Nothing, 30)
        For i As Integer = 0 To values.Length - 1
            Dim p As DbParameter = cmd.CreateParameter()
            p.ParameterName = "@p" & i
            p.Value = If(values(i), DBNull.Value)
            cmd.Parameters.Add(p)
        Next
        Return cmd
    End Function

    ''' <summary>GetDataTable with the values bound to @p0, @p1, ...</summary>
    Public Function GetParamTable(ByVal qry As String, ByVal ParamArray values() As Object) As DataTable
        Try
            Using reader As DbDataReader = ParamCommand(qry, values).ExecuteReader()
                Dim dt As New DataTable
                dt.Load(reader)
                Done(True, Nothing)
                Return dt
            End Using
        Catch ex As Exception
            WriteErrorLog(ex.Message & vbCrLf & qry, True, "classConnection", "GetParamTable", False)
            Return Nothing
        End Try
    End Function

    ''' <summary>ExecuteQryUHE (closing after) with the values bound to @p0, @p1, ...; returns the rows it changed.</summary>
    Public Function ExecuteParamQry(ByVal qry As String, ByVal ParamArray values() As Object) As Integer
        ExecuteParamQry = ParamCommand(qry, values).ExecuteNonQuery()
        Done(True, Nothing)
    End Function

    Public Sub closeConnection()
        If con IsNot Nothing Then con.Close()
    End Sub
End Class
