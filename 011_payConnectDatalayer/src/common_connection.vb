Imports System.Data.SqlClient
''' <summary>
''' Holds SQL settings that initializeConnectionObject decrypts from localdata.ini. getConnection
''' and getConnectionString build their strings from these fields, so initializeConnectionObject
''' must run before them.
''' </summary>
Public Module common_connection
    ''' <summary>
    ''' Set only by initializeConnectionObject and kept between calls. getLocalData and setLocalData
    ''' read and write this same file.
    ''' </summary>
    Private iniPath As String
    Private sql_username As String
    Private sql_password As String
    Private sql_datasource_name As String
    Private sql_type As String
    Private installation_type As String
    ''' <summary>
    ''' Used instead of sql_datasource_name when getConnection is called with offline set.
    ''' </summary>
    Private Client_datasource_name As String

    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Returns the connection through the ByRef con argument, already opened, and returns True on
    ''' success. con is late-bound, so callers get an OleDbConnection for localdb or a SqlConnection
    ''' otherwise.
    ''' </summary>
    Public Function getConnection(ByVal dbName As String, ByRef con As Object, Optional ByVal offline As Boolean = False, Optional ByVal ApplicationName As String = "") As Boolean
        Try
            Dim data_source_to_use As String
            ' Offline only changes the data source of the SqlClient connection. The localdb branch
            ' ignores it, and it also ignores ApplicationName.
            If offline = True Then
                data_source_to_use = Client_datasource_name
            Else
                data_source_to_use = sql_datasource_name
            End If

            con = Nothing
            ' If initializeConnectionObject never ran, sql_type is Nothing and this throws. The
            ' Catch then logs the error with an alert and returns False.
            If sql_type.ToLower = "localdb" Then
                con = New System.Data.OleDb.OleDbConnection
                con.connectionString = "Provider=SQLNCLI11;Data Source=(localdb)\alrevio;Initial Catalog=" & dbName & ";Integrated Security=SSPI"
            Else
                con = New System.Data.SqlClient.SqlConnection
                If ApplicationName = "" Then
                    con.connectionstring = "User id=" & sql_username & ";password=" & sql_password & ";Initial Catalog=" & dbName & ";data source=" & data_source_to_use & ""
                Else
                    con.connectionstring = "User id=" & sql_username & ";password=" & sql_password & ";Initial Catalog=" & dbName & ";data source=" & data_source_to_use & ";Application Name=" & ApplicationName & ""
                End If
            End If
            If con IsNot Nothing Then
                con.open
            End If

            getConnection = True
        Catch ex As Exception
            ' After a failure, con may still hold the new connection object, unopened.
            errorHandler_classLib.WriteErrorLog(ex.Message, True, "common_connection", "getConnection", True)
            getConnection = False

        End Try
    End Function

    ''' <summary>
    ''' "VB.NET" gives a SqlClient string, and "VB" gives an OLE DB provider string that uses
    ''' localdb when sql_type equals "localdb" exactly. Any other env returns an explanatory text
    ''' instead of a connection string, so callers cannot detect it by an empty result.
    ''' </summary>
    Public Function getConnectionString(ByVal DB_name As String, Optional ByVal env As String = "VB") As String
        Try
            Dim connStr As String
            If Trim(UCase(env)) = "VB.NET" Then
                connStr = "User ID=" & sql_username & "; Password=" & sql_password & ";Initial Catalog=" & DB_name & ";Data Source=" & sql_datasource_name & ""
            ElseIf Trim(UCase(env)) = "VB" Then
                If sql_type = "localdb" Then
                    connStr = "Provider=SQLNCLI11;Data Source=(localdb)\alrevio;Integrated Security=SSPI;Initial Catalog=" & DB_name
                Else
                    connStr = "Provider=sqloledb.1;Persist Security Info=true; User id=" & sql_username & ";password=" & sql_password & ";Initial Catalog=" & DB_name & ";data source=" & sql_datasource_name & ""
                End If
            Else
                connStr = "environment variable is not valid"
            End If
            getConnectionString = connStr
        Catch ex As Exception
            MsgBox(ex.Message)
            getConnectionString = ""
        End Try
    End Function

    ''' <summary>
    ''' Picks the localdata.ini location and decrypts the SQL settings from its LOCAL section,
    ''' returning False with a message box when the file is missing. Reads objAP flags, so
    ''' InitApplicationPrep must have created objAP first.
    ''' </summary>
    Public Function initializeConnectionObject(Optional pname As String = "") As Boolean
        Dim rpos_reg_key, evvevo_reg_key As Microsoft.Win32.RegistryKey
        Dim companyName As String
        ' Partner and dealership builds look under the registry key named by the assembly's
        ' CompanyName; every other build uses "Evvevo".
        If modApplicationPropertyInit_dotNet.objAP.isMarketingPartner Or modApplicationPropertyInit_dotNet.objAP.IsDealerShipProgram Then
            companyName = Trim(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).CompanyName)
        Else
            companyName = "Evvevo"
        End If

        ' An empty name uses the executable's folder. An unrecognised name leaves iniPath as set
        ' by an earlier call, or Nothing, which File.Exists reports as missing.
        If pname = "" Then
            iniPath = My.Application.Info.DirectoryPath & "\localdata.ini"
        ElseIf Trim(UCase(pname)) = "RPOS7" Then
            rpos_reg_key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & companyName, True)
            If Not rpos_reg_key Is Nothing Then
                ' If the registry value is absent, GetValue gives Nothing and the path becomes
                ' just "\localdata.ini".
                iniPath = rpos_reg_key.GetValue("RPOS7PATH") & "\localdata.ini"
            End If
        ElseIf Trim(UCase(pname)) = "RPOS6" Then
            rpos_reg_key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & companyName, True)
            If Not rpos_reg_key Is Nothing Then
                iniPath = rpos_reg_key.GetValue("RPOSPATH") & "\localdata.ini"
            End If
        ElseIf Trim(UCase(pname)) = "NT" Then
            evvevo_reg_key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Evvevo", True)
            If Not evvevo_reg_key Is Nothing Then
                iniPath = evvevo_reg_key.GetValue("NTPATH") & "\localdata.ini"
            End If
        ElseIf Trim(UCase(pname)) = "DE" Or Trim(UCase(pname)) = "DE6" Then
            evvevo_reg_key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Evvevo", True)
            If Not evvevo_reg_key Is Nothing Then
                iniPath = evvevo_reg_key.GetValue("DEPATH") & "\localdata.ini"
            End If
        End If
        If rpos_reg_key IsNot Nothing Then rpos_reg_key.Close()
        If evvevo_reg_key IsNot Nothing Then evvevo_reg_key.Close()

        If System.IO.File.Exists(iniPath) Then
            ' Each value is stored encrypted and decoded with the default key. A missing entry
            ' reads as "" and decodes to "". The password read is redirected to the "pwassword"
            ' entry by readIniValue.
            sql_username = fndecript(readIniValue(iniPath, "LOCAL", "username"), "lambent")
            sql_password = fndecript(readIniValue(iniPath, "LOCAL", "password"), "lambent")
            sql_datasource_name = fndecript(readIniValue(iniPath, "LOCAL", "datasourcename"), "lambent")
            sql_type = fndecript(readIniValue(iniPath, "LOCAL", "sqltype"), "lambent")
            installation_type = fndecript(readIniValue(iniPath, "LOCAL", "instype"), "lambent")
            Client_datasource_name = fndecript(readIniValue(iniPath, "LOCAL", "clientdatasourcename"), "lambent")

            initializeConnectionObject = True
        Else
            MsgBox("Product license information not available!")
            initializeConnectionObject = False
        End If
    End Function
    ''' <summary>
    ''' Returns the raw, undecrypted value from the ini file chosen by initializeConnectionObject.
    ''' The touch keyboard uses it for RPOSPATH and payConnectDatalayer uses it for DBNAME.
    ''' </summary>
    Public Function getLocalData(ByVal key As String, Optional ByVal section As String = "LOCAL") As Object
        Try
            getLocalData = readIniValue(iniPath, section, key)
        Catch ex As Exception
            MsgBox(ex.Message)
            getLocalData = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Fills a buffer of at least 255 characters through the Windows profile API and trims the
    ''' result. A missing key or file yields "". Longer values are cut to fit the buffer.
    ''' </summary>
    Public Function readIniValue(ByVal iniPath As String, ByVal section As String, ByVal key As String) As String
        Dim sb As New System.Text.StringBuilder(255)
        sb.Append(Space(255))
        Dim capacity As Integer = sb.Capacity
        ' Any case of "password" is read from the "pwassword" entry. writeIniValue and
        ' setLocalData do not apply this mapping.
        If key.ToUpper = "PASSWORD" Then : key = "pwassword" : End If
        Call GetPrivateProfileString(section, key, "", sb, capacity, iniPath)
        Return Trim(Left(sb.ToString, capacity))
    End Function
    ''' <summary>
    ''' Returns the API's integer result as text, "0" when the write fails.
    ''' </summary>
    Public Function writeIniValue(ByVal iniPath As String, ByVal section As String, ByVal key As String, ByVal value As String) As String
        Return WritePrivateProfileString(section, key, value, iniPath)
    End Function

    Public Function setLocalData(ByVal key As String, ByVal value As String, Optional ByVal section As String = "LOCAL") As Boolean
        ' Writes the plain value without encryption. A nonzero API result converts to True.
        setLocalData = WritePrivateProfileString(section, key, value, iniPath)
    End Function

    Public Sub OverrideDatasourceName(ByVal insname As String)
        ' Replaces the online data source for later getConnection and getConnectionString calls,
        ' until initializeConnectionObject runs again.
        sql_datasource_name = insname
    End Sub

End Module
