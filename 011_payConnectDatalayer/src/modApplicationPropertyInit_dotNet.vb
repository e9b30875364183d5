''' <summary>
''' Creates a late-bound application-property object, objAP, chosen by product and company name, and
''' applies dealer contact overrides from auth.cfg when that object reports a dealership program.
''' InitApplicationPrep must run before common_connection.initializeConnectionObject, which reads
''' objAP's flags. objAP stays shared module state until DestroyApplicationPrep clears it.
''' </summary>
Public Module modApplicationPropertyInit_dotNet


    Public objAP As Object
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Drops the last five characters of the base directory, e.g. X:\Prod\Binn\ becomes X:\Prod\,
    ''' so localdata.ini and auth.cfg are read from the folder above.
    ''' </summary>
    Dim prodpath As String = System.AppDomain.CurrentDomain.BaseDirectory.Substring(0, System.AppDomain.CurrentDomain.BaseDirectory.Length - 5)
    Private regKey As Microsoft.Win32.RegistryKey


    Public Sub InitApplicationPrep(ByVal propProdName As Object)
        Dim companyName As String = Trim(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).CompanyName)
        Dim classNameMatcher As String = ""
        Dim reg_keyname As String = ""

        ' An unrecognised product leaves both strings empty. The ProgID then lacks the product
        ' part, and OverRideDealerinfo falls back to auth.cfg under prodpath.
        Select Case propProdName.ToString.ToUpper
            Case "RPOS7"
                classNameMatcher = "Retail"
                reg_keyname = "RPOS7"
            Case "RPOS6", "RPOS6.5", "RPOS"
                classNameMatcher = "FNB"
                reg_keyname = "RPOS6"
            Case "DE", "DE6"
                classNameMatcher = "Dist"
                reg_keyname = "DE"
        End Select

        ' CreateObject throws if no COM class is registered under this ProgID, and the exception
        ' reaches the caller. Class_Initialize is called explicitly right after creation.
        objAP = CreateObject("AppProp" & classNameMatcher & companyName & ".clsInit")
        objAP.Class_Initialize()

        If objAP.IsDealerShipProgram Then
            ' RPOS6 variants pass "RPOS6" and DE6 passes "DE", matching the names
            ' OverRideDealerinfo accepts.
            OverRideDealerinfo(reg_keyname)
        End If
    End Sub
    Public Sub DestroyApplicationPrep()
        objAP = Nothing
    End Sub
    Public Function GetPrdName_AppProperty() As String
        ' Reads the product name unencrypted from localdata.ini beside prodpath.
        Return readIniValue(prodpath & "\localdata.ini", "LOCAL", "ProductName")
    End Function

    ''' <summary>
    ''' Applies the same "password" to "pwassword" key mapping and 255-character buffer as
    ''' common_connection.readIniValue.
    ''' </summary>
    Private Function readIniValue(ByVal iniPath As String, ByVal section As String, ByVal key As String) As String
        Dim sb As New System.Text.StringBuilder(255)
        sb.Append(Space(255))
        Dim capacity As Integer = sb.Capacity
        If key.ToUpper = "PASSWORD" Then : key = "pwassword" : End If
        Call GetPrivateProfileString(section, key, "", sb, capacity, iniPath)
        Return Trim(Left(sb.ToString, capacity))
    End Function

    ''' <summary>
    ''' Every branch reads its path value under Software\&lt;CompanyName&gt;, including NT and DE,
    ''' where initializeConnectionObject uses Software\Evvevo. Names are compared case-sensitively.
    ''' An unknown name leaves iniPath "", which File.Exists reports as missing, so nothing is
    ''' overridden.
    ''' </summary>
    Public Sub OverRideDealerinfo(ByVal pname As String)
        Dim iniPath As String = ""
        Dim dealerid, dealerName, contactnumber, Email, Website, Hlp_doc_link, shrt_name As String
        Dim companyName As String = Trim(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).CompanyName)


        If pname = "" Then
            iniPath = prodpath & "\auth.cfg"
        ElseIf pname = "RPOS7" Then
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & companyName, True)
            If Not regKey Is Nothing Then
                iniPath = regKey.GetValue("RPOS7PATH") & "\auth.cfg"
            End If
        ElseIf pname = "RPOS6" Then
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & companyName, True)
            If Not regKey Is Nothing Then
                iniPath = regKey.GetValue("RPOSPATH") & "\auth.cfg"
            End If
        ElseIf pname = "NT" Then
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & companyName, True)
            If Not regKey Is Nothing Then
                iniPath = regKey.GetValue("NTPATH") & "\auth.cfg"
            End If
        ElseIf pname = "DE" Then
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & companyName, True)
            If Not regKey Is Nothing Then
                iniPath = regKey.GetValue("DEPATH") & "\auth.cfg"
            End If
        End If

        If System.IO.File.Exists(iniPath) Then
            dealerid = readIniValue(iniPath, "DEALER", "DealerId")
            dealerName = readIniValue(iniPath, "DEALER", "DealerName")
            contactnumber = readIniValue(iniPath, "DEALER", "ContactNumber")
            Email = readIniValue(iniPath, "DEALER", "ContactMailId")
            Website = readIniValue(iniPath, "DEALER", "Website")
            Hlp_doc_link = readIniValue(iniPath, "DEALER", "HelpDocumentLink")
            shrt_name = readIniValue(iniPath, "DEALER", "ShortName")
            ' All seven values are passed even when empty, because readIniValue returns "" for
            ' missing entries.
            objAP.OverRideDealerContactInfo(dealerid, dealerName, contactnumber, Email, Website, Hlp_doc_link, shrt_name)
        End If
    End Sub


End Module
