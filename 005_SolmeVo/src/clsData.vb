' Wraps a RayADO SQL client connection for the application, building its connection string from
' localdata.ini values and the process command line, then running queries, statements and a single
' transaction through it. DB_CONNECT must run first, because every query method calls through
' DB_LIB, which it creates. GetConnString also sets iniPath, which getLocalData needs. Begin_Tran,
' Commit_Tran and Rollback_Tran share the BeginTran_on flag, so only one transaction is open at a
' time.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO

Imports Evvevo.Data

Public Class clsData

    '' INI FILE OPERATIONS
    '' /////////////////

    '' Changed  Function Declaration to CHARSET automatic as it supported many string operations
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileString" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Dim iniPath As String
    '' /////////////////

    Dim DBServerName As String
    Public trac_dbname As String

    Dim DBName As String
    Dim DBPwd As String
    Dim DBUid As String
    ''' <summary>
    ''' Nothing until DB_CONNECT runs. Any query, statement or transaction call made before then
    ''' fails on this reference.
    ''' </summary>
    Dim DB_LIB As RayADO = Nothing

    Dim ConString As String
    Dim PrintConnection As String

    Public Sub DB_CONNECT()

        ConString = GetConnString()
        DB_LIB = RayADO.GetSqlClientWrapper()
        DB_LIB.ConnectionString = ConString
        DB_LIB.Connect()


    End Sub
    Public Sub DB_DISCONNECT()

        DB_LIB.Disconnect()

    End Sub

    Public Function GET_DATASET(ByVal SQL As String) As DataSet

        Return DB_LIB.GetDataSet(SQL)

    End Function

    Public Function GET_TABLE(ByVal SQL As String) As DataTable

        ' Only the first table of the result is returned, so a batch that yields several tables
        ' loses the rest.
        Return DB_LIB.GetDataSet(SQL).Tables(0)

    End Function

    Public Function Get_Value_From_Table(ByVal SQL As String) As String

        Dim dt_get As DataTable = DB_LIB.GetDataSet(SQL).Tables(0)
        If (dt_get.Rows.Count > 0) Then
            ' Gives the first column of the first row as text. A database null becomes an empty
            ' string through ToString, and an empty result also returns "".
            Return dt_get.Rows(0)(0).ToString
        End If
        Return ""
    End Function


    Private BeginTran_on As Boolean = False
    Public Function GetConnString() As String

        ' Every "Binn" in the executable's folder path is removed. For example, "C:\App\Binn"
        ' becomes "C:\App\", and the file read is "C:\App\\localdata.ini".
        iniPath = Trim(Replace(Path.GetDirectoryName(Application.ExecutablePath), "Binn", "")) & "\localdata.ini"
        DBServerName = fndecript(readIniValue(iniPath, "LOCAL", "datasourcename"))
        ' getLocalData reads from iniPath, so this must come after the line that sets it.
        DBName = fndecript(getLocalData("MainDB"))
        trac_dbname = fndecript(getLocalData("AccountsDB"))

        ' A "dsenabled" value of exactly "1" reads the ds_ keys and decodes them with
        ' getBlowFishValue. Any other value, including a missing key, reads username/password
        ' through fndecript.
        If (readIniValue(iniPath, "LOCAL", "dsenabled") = "1") Then
            DBUid = getBlowFishValue("D", readIniValue(iniPath, "LOCAL", "ds_username"))
            DBPwd = getBlowFishValue("D", readIniValue(iniPath, "LOCAL", "ds_password"))
        Else
            DBUid = fndecript(readIniValue(iniPath, "LOCAL", "username"))
            DBPwd = fndecript(readIniValue(iniPath, "LOCAL", "password"))
        End If

        Dim xpos As Integer = 0
        Dim dsourcestr As String = ""

        PrintConnection = Command()
        ' Only a "data source=" part of the command line, matched in any case, goes into the
        ' result. For example, "/x data source=SRV\A;y" yields "data source=SRV\A". With no such
        ' part the returned string names no server.
        xpos = InStr(PrintConnection, "data source=", CompareMethod.Text)

        If (xpos > 0) Then
            dsourcestr = Mid(PrintConnection, xpos, Val(InStr(xpos, PrintConnection & ";", ";") - xpos)) ' to the line's end when no ";" follows
        End If

        Return "user id=" & DBUid & ";password=" & DBPwd & ";initial catalog=" & DBName & ";" & dsourcestr

    End Function
    ''' <summary>
    ''' "E" encrypts and "D" decrypts through a late-bound COM object. Any other encType leaves the
    ''' result as Nothing.
    ''' </summary>
    Public Function getBlowFishValue(ByVal encType As String, ByVal encStr As String) As String

        Dim myObject As Object = Nothing
        myObject = CreateObject("Ray_SubscribSOLBENIA.clsLicence")
        If encType = "E" Then
            getBlowFishValue = myObject.EncryptStrToBlowFish(encStr)
        ElseIf encType = "D" Then
            getBlowFishValue = myObject.DecryptBlowFishToString(encStr)
        End If

        myObject = Nothing

    End Function
    Public Function readIniValue(ByVal iniPath As String, ByVal section As String, ByVal key As String) As String

        Dim len As Integer
        Dim dataBuffer As New System.Text.StringBuilder(255)
        ' The buffer holds 255 characters, so longer ini values come back cut off. A missing key
        ' yields the "" default, which is then trimmed.
        dataBuffer.Append(Space(255))
        len = dataBuffer.Capacity
        If (key.ToUpper() = "PASSWORD") Then
            key = "pwassword"
        End If

        GetPrivateProfileString(section, key, "", dataBuffer, len, iniPath)
        Return Trim(Left(dataBuffer.ToString, len))

    End Function
    Public Function getLocalData(ByVal key As String, Optional ByVal section As String = "LOCAL") As Object

        Try
            getLocalData = readIniValue(iniPath, section, key)
        Catch ex As Exception
            ' Any read error is shown to the user in a message box instead of being thrown, and
            ' the caller receives Nothing.
            MsgBox(ex.Message)
            Return Nothing
        End Try

    End Function
    Private Sub Read_ServerName()

        Dim regKey As Microsoft.Win32.RegistryKey
        regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("AlreLinRPOS7", False)
        DBServerName = regKey.GetValue("DBSOURCE", "localhost\SOLBENIA")
        regKey.Close()

    End Sub

    Public Sub Execute_statement(ByVal Sql As String)

        DB_LIB.ExecuteNonQuery(Sql)

    End Sub

    Public Sub Begin_Tran()

        ' A second Begin_Tran while a transaction is open does nothing, so transactions never
        ' nest.
        If (BeginTran_on) Then
            Exit Sub
        End If

        DB_LIB.BeginTransaction()
        BeginTran_on = True
    End Sub

    Public Sub Commit_Tran()

        If (BeginTran_on) Then

            ' The flag is cleared before committing, so if the commit throws, a later
            ' Rollback_Tran does nothing.
            BeginTran_on = False
            DB_LIB.CommitTransaction()

        End If
    End Sub

    Public Sub Rollback_Tran()

        If (BeginTran_on) Then

            BeginTran_on = False
            DB_LIB.RollbackTransaction()

        End If
    End Sub

    Public Function GET_READ_ONLY_DATA(ByVal SQL As String) As SqlDataReader

        ' get_identity closes the reader it receives. Other callers own the readers they get.
        Return DB_LIB.ExecuteReader(SQL)


    End Function

    Public Function get_identity() As Long

        Dim m_dataReader As SqlClient.SqlDataReader
        Dim AutoID As Long

        ' @@IDENTITY is the session's last identity, including from triggers; it returns 0 when no
        ' row is read, or when the session made no identity insert (NULL).
        m_dataReader = GET_READ_ONLY_DATA("SELECT @@IDENTITY")
        While m_dataReader.Read
            ' If more than one row came back, the last non-null value would win.
            If Not IsDBNull(m_dataReader(0)) Then AutoID = m_dataReader(0)
        End While
        m_dataReader.Close()

        Return AutoID

    End Function
End Class
