' Creates the application-properties COM object for a product and, for dealership builds, feeds it
' dealer contact details read from an auth.cfg INI file. InitApplicationPrep builds a ProgID from
' the product's display name and the running assembly's CompanyName, stores the object in the
' shared late-bound objAP and then calls OverRideDealerinfo. OverRideDealerinfo finds auth.cfg
' either under the product folder or through a per-user registry path. All INI reads go through
' readIniValue over the Win32 GetPrivateProfileString call.
Option Compare Text
Imports System.IO

Module modApplicationPropertyInit_dotNet
    Public objAP
    Private regKey As Microsoft.Win32.RegistryKey
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" _
        (ByVal lpAppName As String, _
        ByVal lpKeyName As String, _
        ByVal lpDefault As String, _
        ByVal lpReturnedString As System.Text.StringBuilder, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Base directory with its last five characters cut off, e.g. "C:\Prod\bin\" becomes "C:\Prod".
    ''' </summary>
    Private prodpath As String = System.AppDomain.CurrentDomain.BaseDirectory.Substring(0, System.AppDomain.CurrentDomain.BaseDirectory.Length - 5)
    Public Sub InitApplicationPrep(ByVal propProdName)
        Dim propModName As String
        Dim propDisplayName As String = ""
        Dim propDealerProdName As String = ""
        ' CompanyName from this assembly's version info; it forms part of the ProgID and names the
        ' registry key Software\<CompanyName>.
        propModName = Trim(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).CompanyName)
        ' Matching is case-insensitive; an unknown name leaves both names empty, so the ProgID
        ' becomes "AppProp" & CompanyName & ".clsInit".
        Select Case propProdName.ToString.ToUpper
            Case "RPOS7"
                propDisplayName = "Retail"
                propDealerProdName = "RPOS7"
            Case "RPOS6", "RPOS6.5", "RPOS"
                propDisplayName = "FNB"
                propDealerProdName = "RPOS6"
            Case "DE", "DE6"
                propDisplayName = "Dist"
                propDealerProdName = "DE"
        End Select
        ' Late-bound CreateObject throws when the ProgID is not registered; each call replaces the
        ' previous objAP, and commonFn calls this before every database access.
        objAP = CreateObject("AppProp" & propDisplayName & propModName & ".clsInit")
        objAP.Class_Initialize()
        If objAP.IsDealerShipProgram Then
            OverRideDealerinfo(propDealerProdName)
        End If
    End Sub
    Public Sub DestroyApplicationPrep()
        objAP = Nothing
    End Sub
    Public Function GetPrdName_AppProperty() As String
        Return readIniValue(prodpath & "\localdata.ini", "LOCAL", "ProductName")
    End Function

    ''' <summary>
    ''' Pre-fills a 255-character buffer, lets GetPrivateProfileString write into it and trims the
    ''' result; a missing key or file returns the empty default.
    ''' </summary>
    Private Function readIniValue(ByVal iniPath As String, ByVal section As String, ByVal key As String) As String
        Dim retVal As New System.Text.StringBuilder(255)
        retVal.Append(Space(255))
        Dim size As Integer = retVal.Capacity
        ' A key of PASSWORD in any letter case is read under the name pwassword instead.
        If key.ToUpper = "PASSWORD" Then
            key = "pwassword"
        End If
        GetPrivateProfileString(section, key, "", retVal, size, iniPath)
        Return Trim(Microsoft.VisualBasic.Left(retVal.ToString, size))
    End Function
    Public Sub OverRideDealerinfo(ByVal pname As String)
        Dim auth_file As String = ""
        Dim dealerid As String, dealername As String, dealercontactnumber As String, dealercontactemail As String
        Dim dealerwebsite As String, dealerhelplink As String, dealershortname As String
        Dim propModName As String
        propModName = Trim(FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).CompanyName)
        ' An empty name reads auth.cfg under prodpath, and the listed names take a folder from a
        ' per-user registry value; any other name or a missing registry key leaves auth_file
        ' empty, which File.Exists rejects, so no override happens.
        If pname = "" Then
            auth_file = prodpath & "\auth.cfg"
        ElseIf pname = "RPOS7" Then
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & propModName, True)
            If Not regKey Is Nothing Then
                auth_file = regKey.GetValue("RPOS7PATH") & "\auth.cfg"
            End If
        ElseIf pname = "RPOS6" Then
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & propModName, True)
            If Not regKey Is Nothing Then
                auth_file = regKey.GetValue("RPOSPATH") & "\auth.cfg"
            End If
        ElseIf pname = "NT" Then
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & propModName, True)
            If Not regKey Is Nothing Then
                auth_file = regKey.GetValue("NTPATH") & "\auth.cfg"
            End If
        ElseIf pname = "DE" Then
            regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & propModName, True)
            If Not regKey Is Nothing Then
                auth_file = regKey.GetValue("DEPATH") & "\auth.cfg"
            End If
        End If
        ' All seven DEALER keys are read and passed together; absent keys arrive as empty strings.
        If File.Exists(auth_file) Then
            dealerid = readIniValue(auth_file, "DEALER", "DealerId")
            dealername = readIniValue(auth_file, "DEALER", "DealerName")
            dealercontactnumber = readIniValue(auth_file, "DEALER", "ContactNumber")
            dealercontactemail = readIniValue(auth_file, "DEALER", "ContactMailId")
            dealerwebsite = readIniValue(auth_file, "DEALER", "Website")
            dealerhelplink = readIniValue(auth_file, "DEALER", "HelpDocumentLink")
            dealershortname = readIniValue(auth_file, "DEALER", "ShortName")
            objAP.OverRideDealerContactInfo(dealerid, dealername, dealercontactnumber, dealercontactemail, dealerwebsite, dealerhelplink, dealershortname)
        End If
    End Sub
End Module
