Option Compare Text
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports Microsoft.Win32

Module common_connection

    ''' <summary>
    ''' Filled by initializeConnectionObject and read by getConnection and getConnectionString, so
    ''' initializeConnectionObject must run first. Under Option Compare Text, every "=" comparison
    ''' of these strings ignores case.
    ''' </summary>
    Dim iniPath, sql_username, sql_password, sql_datasource_name, sql_type, installation_type As String
    Dim Client_datasource_name As String
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpAppName As String,
            ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder,
            ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' Builds and opens a connection into con, late-bound through Object. Returns True once it
    ''' opens. Any exception, including an uninitialized sql_type, is logged and gives False, and
    ''' con may be left holding an unopened connection.
    ''' </summary>
    Public Function getConnection(ByVal dbName As String, ByRef con As Object, Optional ByVal offline As Boolean = False, Optional ByVal ApplicationName As String = "") As Boolean
        Try

            Dim datasource_name As String
            ' Offline mode switches to the client data source. The localdb branch below ignores
            ' both names.
            If offline = True Then
                datasource_name = Client_datasource_name
            Else
                datasource_name = sql_datasource_name
            End If

            con = Nothing
            If sql_type.ToLower = "localdb" Then
                ' The localdb branch uses OLE DB with Windows integrated security. The other
                ' branch uses SqlClient with the decrypted SQL login.
                con = New OleDb.OleDbConnection
                con.connectionString = "Provider=SQLNCLI11;Data Source=(localdb)\alrevio;Initial Catalog=" & dbName & ";Integrated Security=SSPI"
            Else
                con = New SqlClient.SqlConnection
                If ApplicationName = "" Then
                    con.connectionstring = "User id=" & sql_username & ";password=" & sql_password & ";Initial Catalog=" & dbName & ";data source=" & datasource_name & ""
                Else
                    con.connectionstring = "User id=" & sql_username & ";password=" & sql_password & ";Initial Catalog=" & dbName & ";data source=" & datasource_name & ";Application Name=" & ApplicationName & ""
                End If

            End If

            If Not con Is Nothing Then con.open()

            Return True
        Catch ex As Exception
            ErrorHandler.WriteErrorLog(ex.Message, True, "common_connection", "getConnection", True)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Returns text only and opens nothing. "VB.NET" gives a SqlClient-style string and "VB" gives
    ''' an OLE DB provider string. Any other env returns an explanatory message instead of a
    ''' connection string, so callers receive non-empty text either way.
    ''' </summary>
    Public Function getConnectionString(ByVal DB_name As String, Optional ByVal env As String = "VB") As String
        Try


            Dim connstr As String
            If Trim(UCase(env)) = "VB.NET" Then
                connstr = "User ID=" & sql_username & "; Password=" & sql_password & ";Initial Catalog=" & DB_name & ";Data Source=" & sql_datasource_name & ""
            ElseIf Trim(UCase(env)) = "VB" Then
                If sql_type = "localdb" Then
                    connstr = "Provider=SQLNCLI11;Data Source=(localdb)\alrevio;Integrated Security=SSPI;Initial Catalog=" & DB_name
                Else
                    connstr = "Provider=sqloledb.1;Persist Security Info=true; User id=" & sql_username & ";password=" & sql_password & ";Initial Catalog=" & DB_name & ";data source=" & sql_datasource_name & ""
                End If
            Else
                connstr = "environment variable is not valid"
            End If

            Return connstr

        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        End Try

    End Function

    Public Function initializeConnectionObject(Optional ByVal pname As String = "") As Boolean
        Dim regKey As RegistryKey
        Dim companyname As String
        ' Partner and dealership builds take the registry folder name from the executable's
        ' version info. Others use a fixed name.
        If objAP.isMarketingPartner Or objAP.IsDealerShipProgram Then
            companyname = Trim(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).CompanyName)
        Else
            companyname = "Evvevo"
        End If

        ' pname selects where localdata.ini lives. Empty means the application folder, and the
        ' RPOS names use the company-dependent registry key. An unrecognized pname leaves iniPath
        ' at whatever an earlier call set.
        If pname = "" Then
            iniPath = My.Application.Info.DirectoryPath & "\localdata.ini"
        ElseIf Trim(UCase(pname)) = "RPOS7" Then
            regKey = Registry.CurrentUser.OpenSubKey("Software\" & companyname, True)
            If Not regKey Is Nothing Then
                ' If the registry value is missing, GetValue returns Nothing, and the path becomes
                ' just "\localdata.ini".
                iniPath = CType(regKey.GetValue("RPOS7PATH") & "\localdata.ini", String)
            End If
        ElseIf Trim(UCase(pname)) = "RPOS6" Then
            regKey = Registry.CurrentUser.OpenSubKey("Software\" & companyname, True)
            If Not regKey Is Nothing Then
                iniPath = CType(regKey.GetValue("RPOSPATH") & "\localdata.ini", String)
            End If
        ElseIf Trim(UCase(pname)) = "NT" Then
            regKey = Registry.CurrentUser.OpenSubKey("Software\Evvevo", True)
            If Not regKey Is Nothing Then
                iniPath = CType(regKey.GetValue("NTPATH") & "\localdata.ini", String)
            End If
        ElseIf Trim(UCase(pname)) = "DE" Or Trim(UCase(pname)) = "DE6" Then
            regKey = Registry.CurrentUser.OpenSubKey("Software\Evvevo", True)
            If Not regKey Is Nothing Then
                iniPath = CType(regKey.GetValue("DEPATH") & "\localdata.ini", String)
            End If
        End If
        If regKey IsNot Nothing Then regKey.Close()

        ' Every stored setting is read through fndecript with its default key, so the ini must
        ' hold values written by fnencrypt with that key.
        If File.Exists(iniPath) Then
            sql_username = fndecript(readIniValue(iniPath, "LOCAL", "username"))
            sql_password = fndecript(readIniValue(iniPath, "LOCAL", "password"))
            sql_datasource_name = fndecript(readIniValue(iniPath, "LOCAL", "datasourcename"))
            sql_type = fndecript(readIniValue(iniPath, "LOCAL", "sqltype"))
            installation_type = fndecript(readIniValue(iniPath, "LOCAL", "instype"))
            Client_datasource_name = fndecript(readIniValue(iniPath, "LOCAL", "clientdatasourcename"))

            Return True
        Else
            MsgBox("Product license information not available!")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads from the ini located by initializeConnectionObject. The value comes back raw, not
    ''' passed through fndecript.
    ''' </summary>
    Public Function getLocalData(ByVal key As String, Optional ByVal section As String = "LOCAL") As Object
        Try
            Return readIniValue(iniPath, section, key)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try
    End Function


    Public Function readIniValue(ByVal iniPath As String, ByVal section As String, ByVal key As String) As String
        ' The buffer holds 255 characters. Longer values are cut off by GetPrivateProfileString.
        Dim sb = New StringBuilder(255)
        sb.Append(Space$(255))
        Dim value = sb.Capacity
        ' The check ignores case, so any casing of "password" reads the stored key name instead.
        ' This applies to getLocalData too.
        If key.ToUpper = "PASSWORD" Then
            key = "pwassword"
        End If
        ' A missing key or file yields the "" default, so the result is an empty string, not an
        ' error.
        GetPrivateProfileString(section, key, "", sb, value, iniPath)
        Return Trim(Left$(sb.ToString(), value))
    End Function

    Public Function writeIniValue(ByVal iniPath As String, ByVal section As String, ByVal key As String, ByVal value As String) As String
        WritePrivateProfileString(section, key, value, iniPath)
    End Function
    ''' <summary>
    ''' Returns True when the Win32 write reports success (nonzero). Unlike readIniValue, the key is
    ''' written exactly as given, with no renaming.
    ''' </summary>
    Public Function setLocalData(ByVal key As String, ByVal value As String, Optional ByVal section As String = "LOCAL") As Boolean
        Dim result As Integer = WritePrivateProfileString(section, key, value, iniPath)
        Return (result <> 0)
    End Function
    ''' <summary>
    ''' Replaces the server name used by online getConnection and by getConnectionString, until
    ''' initializeConnectionObject reloads it from the ini.
    ''' </summary>
    Public Sub OverrideDatasourceName(ByVal insname As String)
        sql_datasource_name = insname
    End Sub
End Module
