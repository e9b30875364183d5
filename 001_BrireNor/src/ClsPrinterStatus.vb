' Reads printer details through WMI, reports them as text or lists, manages printers and checks
' whether print servers can be reached. The three query methods each run the same Win32_Printer
' query filtered by name, use the first case-insensitive name match and convert the numeric state
' and status codes to words. GetPrinterStatus also sets PrinterPopup, StatusMessagePOP and
' MessageBoxMessage as side results, so callers read those properties after the call. Deleting
' printers and switching direct printing run the wmic command line. Reachability checks try a ping
' and then fall back to a TCP connect.
Imports System.Management
Imports System.Drawing.Printing
Imports System.Net.Sockets
Imports System.Text
Imports System.Net.NetworkInformation
Imports System.Reflection

Public Class ClsPrinterStatus
    ''' <summary>
    ''' Backing store for PrinterPopup: 0 when a matched printer raises nothing, 1 or 2 for the
    ''' warning levels GetPrinterStatus picks, and 3 after a ManagementException.
    ''' </summary>
    Private TempPrinterPopup As Integer
    Private TempMessageBoxMessage As String
    Private TempStatusMessagePOP As String

    Public Property PrinterPopup() As Integer
        Get
            Return TempPrinterPopup
        End Get
        Set(value As Integer)
            TempPrinterPopup = value
        End Set
    End Property

    ''' <summary>
    ''' Typed As Object but stored in a String field, so any value assigned is converted to text on
    ''' the way in.
    ''' </summary>
    Public Property MessageBoxMessage As Object
        Get
            Return TempMessageBoxMessage
        End Get
        Set(value As Object)
            TempMessageBoxMessage = value
        End Set
    End Property

    Public Property StatusMessagePOP As Object
        Get
            Return TempStatusMessagePOP
        End Get
        Set(value As Object)
            TempStatusMessagePOP = value
        End Set
    End Property


    Public Function SystemNetworkConnection() As Boolean
        Return My.Computer.Network.IsAvailable
    End Function

    Private Const PrinterAPIQuery As String = "Select ServerName,SystemName,Name,DriverName,Network,SpoolEnabled,WorkOffline,PrinterState,PrinterStatus,Shared,ShareName,PortName from Win32_Printer where Name = '"

    ''' <summary>
    ''' Prefixes backslashes and single quotes with a backslash so the name can sit inside a quoted
    ''' WQL or wmic string; for example a'b\c becomes a\'b\\c. Nothing is returned unchanged.
    ''' </summary>
    Private Function EscapeWqlValue(ByVal Value As String) As String
        If Value Is Nothing Then Return Value
        Return Value.Replace("\", "\\").Replace("'", "\'")
    End Function

    ''' <summary>
    ''' Returns a multi-line report for the named printer, or an empty string when no printer
    ''' matches. When there is no match, the three status properties keep whatever the previous call
    ''' left in them.
    ''' </summary>
    Public Function GetPrinterStatus(ByVal StatusPrinterName As String) As String
        ' ManagementPath.DefaultPath points at the local root\cimv2 namespace, where Win32_Printer
        ' lives; Connect runs outside the Try, so its failures reach the caller.
        Dim objWMIService As Object = New ManagementScope(ManagementPath.DefaultPath)
        objWMIService.Connect()

        Dim PrinterQuery As New SelectQuery
        ' The escaped name closes the quoted filter that PrinterAPIQuery leaves open.
        PrinterQuery.QueryString = PrinterAPIQuery + EscapeWqlValue(StatusPrinterName) + "'"
        Dim Search As New ManagementObjectSearcher(objWMIService, PrinterQuery)
        Dim BaseObjects As ManagementObjectCollection = Search.Get()
        Dim PrinterStatusInfo As String = ""
        Try
            Dim Obj As ManagementObject
            Dim GetPrinterName As String = ""
            For Each Obj In BaseObjects
                GetPrinterName = Obj.Item("Name").ToString.ToLower
                ' Both sides are upper-cased, so the match ignores case; Exit For below stops at
                ' the first match.
                If GetPrinterName.ToUpper.Equals(StatusPrinterName.ToUpper) Then
                    If SystemNetworkConnection() Then
                        PrinterStatusInfo = "System Network Connected" & vbCrLf
                    Else
                        PrinterStatusInfo = "System Network Not Connected" & vbCrLf
                    End If
                    PrinterStatusInfo = PrinterStatusInfo & "SystemName      :" & Obj.Item("SystemName").ToString & vbCrLf
                    PrinterStatusInfo = PrinterStatusInfo & "Printer Name    :" & Obj.Item("Name") & vbCrLf
                    PrinterStatusInfo = PrinterStatusInfo & "DriverName      :" & Obj.Item("DriverName") & vbCrLf
                    PrinterStatusInfo = PrinterStatusInfo & "Network Printer :" & Obj.Item("Network").ToString & vbCrLf
                    If Obj.Item("ServerName") Is Nothing Then
                        PrinterStatusInfo = PrinterStatusInfo & "Printer Server Name : Local" & vbCrLf
                    Else
                        PrinterStatusInfo = PrinterStatusInfo & "Printer Server Name     :" & Obj.Item("ServerName").ToString().ToLower & vbCrLf
                    End If

                    Dim TempSpoolEnabled, TempWorkOffline As Boolean
                    Dim TempPrinterState, TempPrinterStatus As Integer
                    Dim PrintDirectlyToPrinterInfo As String

                    ' Late-bound conversions from the WMI values; a missing value becomes False or
                    ' 0.
                    TempSpoolEnabled = Obj.Item("SpoolEnabled")
                    TempWorkOffline = Obj.Item("WorkOffline")
                    TempPrinterState = Obj.Item("PrinterState")
                    TempPrinterStatus = Obj.Item("PrinterStatus")

                    PrinterStatusInfo = PrinterStatusInfo & "Shared          :" & Obj.Item("Shared") & vbCrLf
                    PrinterStatusInfo = PrinterStatusInfo & "Share Name      :" & Obj.Item("ShareName") & vbCrLf
                    PrinterStatusInfo = PrinterStatusInfo & "Spool Enabled   :" & TempSpoolEnabled & vbCrLf
                    PrinterStatusInfo = PrinterStatusInfo & "Port Name       :" & Obj.Item("PortName") & vbCrLf
                    PrinterStatusInfo = PrinterStatusInfo & "WorkOffline     :" & TempWorkOffline & vbCrLf
                    PrinterStatusInfo = PrinterStatusInfo & "Printer State   :" & GetPrinterState(TempPrinterState) & vbCrLf
                    PrinterStatusInfo = PrinterStatusInfo & "Printer Status  :" & GetPrinterStatusWord(TempPrinterStatus) & vbCrLf

                    PrintDirectlyToPrinterInfo = ""
                    ' Reset only for a matched printer; the branches below raise the level, and
                    ' StatusMessagePOP and MessageBoxMessage are only overwritten by the branches
                    ' that set them.
                    PrinterPopup = 0

                    ' When spooling is off, jobs go straight to the device, so any bad condition
                    ' blocks printing at level 2. WorkOffline is tested first, then the status
                    ' codes, and PrinterState 1026 last. A printer with state 1026 and status 4
                    ' therefore reports Printing.
                    If TempSpoolEnabled = False Then
                        PrintDirectlyToPrinterInfo = "Print directly to the printer enabled. "
                        If TempWorkOffline Then
                            StatusMessagePOP = "Printer Status:-Offline"
                            PrintDirectlyToPrinterInfo = PrintDirectlyToPrinterInfo + " Status is Offline."
                            PrinterPopup = 2
                        ElseIf TempPrinterStatus = 2 Then
                            StatusMessagePOP = "Printer Status:-Unknown"
                            PrintDirectlyToPrinterInfo = PrintDirectlyToPrinterInfo + " Status is Unknown."
                            PrinterPopup = 2
                        ElseIf TempPrinterStatus = 1 Then
                            StatusMessagePOP = "Printer Status:-Paused"
                            PrintDirectlyToPrinterInfo = PrintDirectlyToPrinterInfo + " Status is Paused."
                            PrinterPopup = 2
                        ElseIf TempPrinterStatus = 4 Then
                            StatusMessagePOP = "Printer Status:-Printing"
                            PrintDirectlyToPrinterInfo = PrintDirectlyToPrinterInfo + " Status is Printing."
                            PrinterPopup = 2
                        ElseIf TempPrinterStatus = 5 Then
                            StatusMessagePOP = "Printer Status:-Warming up"
                            PrintDirectlyToPrinterInfo = PrintDirectlyToPrinterInfo + " Status is Warming up."
                            PrinterPopup = 2
                        ElseIf TempPrinterState = 1026 Then
                            StatusMessagePOP = "Printer Status:-Error"
                            PrintDirectlyToPrinterInfo = PrintDirectlyToPrinterInfo + " Status is Error."
                            PrinterPopup = 2
                        End If
                        ' These lines run even when no branch matched. Spooling off, online,
                        ' status 3 leaves PrinterPopup at 0 but still sets MessageBoxMessage to
                        ' the direct-print text.
                        PrintDirectlyToPrinterInfo = PrintDirectlyToPrinterInfo & vbCrLf & "Con't Continue document printing."
                        PrintDirectlyToPrinterInfo = PrintDirectlyToPrinterInfo & vbCrLf & "Please check printer properties in Prints and Faxes and try again"
                        MessageBoxMessage = PrintDirectlyToPrinterInfo
                    Else
                        ' With spooling on, offline and paused only warn at level 1. PrinterState
                        ' 1 is checked before 1026, and only an error at level 2 sets a message
                        ' box text.
                        If TempWorkOffline = True Then
                            StatusMessagePOP = "Printer Status:-Offline"
                            PrinterPopup = 1
                        ElseIf TempPrinterState = 1 Then
                            StatusMessagePOP = "Printer Status:-Paused"
                            PrinterPopup = 1
                        ElseIf TempPrinterState = 1026 Then
                            StatusMessagePOP = "Printer Status:-Error"
                            PrinterPopup = 2
                            MessageBoxMessage = "Print Error please check driver/cable"
                        ElseIf TempPrinterStatus = 1 Then
                            StatusMessagePOP = "Printer Status:-Paused"
                            PrinterPopup = 1
                        End If
                    End If
                    Exit For
                End If

            Next
        Catch ex As System.Management.ManagementException
            StatusMessagePOP = "Exception:-" + ex.Message
            PrinterStatusInfo = "Exception:-" + ex.Message
            MessageBoxMessage = "Exception:-" + ex.Message
            PrinterPopup = 3
        End Try
        Return PrinterStatusInfo
    End Function


    ''' <summary>
    ''' Selects which single property GetPrinterStatusProperties returns.
    ''' </summary>
    Public Enum PrinterPropertiesName As Integer
        Name = 0
        SystemName
        DriverName
        Network
        ServerName
        PrinterShared
        ShareName
        SpoolEnabled
        PortName
        WorkOffline
        PrinterState
        PrinterStatus
    End Enum

    ''' <summary>
    ''' Returns the matched printer's values as a list in this order: SystemName, Name, DriverName,
    ''' Network, ServerName, Shared, ShareName, SpoolEnabled, PortName, WorkOffline, state word,
    ''' status word. With no match the list is empty. On a ManagementException, the exception text
    ''' is appended after any entries already added.
    ''' </summary>
    Public Function GetPrinterStatusArray(ByVal StatusPrinterName As String) As ArrayList
        Dim objWMIService As Object = New ManagementScope(ManagementPath.DefaultPath)
        objWMIService.Connect()

        Dim PrinterQuery As New SelectQuery
        PrinterQuery.QueryString = PrinterAPIQuery + EscapeWqlValue(StatusPrinterName) + "'"
        Dim Search As New ManagementObjectSearcher(objWMIService, PrinterQuery)
        Dim BaseObjects As ManagementObjectCollection = Search.Get()
        Dim StatusInfo As New ArrayList
        Try
            Dim Obj As ManagementObject
            Dim GetPrinterName As String = ""
            For Each Obj In BaseObjects
                GetPrinterName = Obj.Item("Name").ToString.ToLower
                If GetPrinterName.ToUpper.Equals(StatusPrinterName.ToUpper) Then
                    StatusInfo.Add(Obj.Item("SystemName").ToString)
                    StatusInfo.Add(Obj.Item("Name"))
                    StatusInfo.Add(Obj.Item("DriverName"))
                    StatusInfo.Add(Obj.Item("Network").ToString)
                    If Obj.Item("ServerName") Is Nothing Then
                        ' A null ServerName marks a printer defined on this machine.
                        StatusInfo.Add("Local")
                    Else
                        StatusInfo.Add(Obj.Item("ServerName").ToString)
                    End If
                    StatusInfo.Add(Obj.Item("Shared"))
                    If Obj.Item("ShareName") Is Nothing Then
                        StatusInfo.Add("Not Shared")
                    Else
                        StatusInfo.Add(Obj.Item("ShareName"))
                    End If
                    StatusInfo.Add(Obj.Item("SpoolEnabled"))
                    StatusInfo.Add(Obj.Item("PortName"))
                    StatusInfo.Add(Obj.Item("WorkOffline"))
                    StatusInfo.Add(GetPrinterState(Obj.Item("PrinterState")))
                    StatusInfo.Add(GetPrinterStatusWord(Obj.Item("PrinterStatus")))
                    Exit For
                End If
            Next
        Catch ex As System.Management.ManagementException
            StatusInfo.Add("Exception:-" + ex.Message)
        End Try
        Return StatusInfo
    End Function
    ''' <summary>
    ''' Returns one property of the matched printer as text; Name comes back lower-cased, Boolean
    ''' values convert to True or False, and no match gives an empty string.
    ''' </summary>
    Public Function GetPrinterStatusProperties(ByVal StatusPrinterName As String, ByVal PropertiesName As PrinterPropertiesName) As String
        Dim objWMIService As Object = New ManagementScope(ManagementPath.DefaultPath)
        objWMIService.Connect()

        Dim PrinterQuery As New SelectQuery
        PrinterQuery.QueryString = PrinterAPIQuery + EscapeWqlValue(StatusPrinterName) + "'"
        Dim Search As New ManagementObjectSearcher(objWMIService, PrinterQuery)
        Dim BaseObjects As ManagementObjectCollection = Search.Get()

        Dim PrinterStatusInfo As String = ""
        Try
            Dim Obj As ManagementObject
            Dim GetPrinterName As String = ""
            For Each Obj In BaseObjects
                GetPrinterName = Obj.Item("Name").ToString.ToLower
                If GetPrinterName.ToUpper.Equals(StatusPrinterName.ToUpper) Then
                    If PropertiesName = PrinterPropertiesName.Name Then
                        PrinterStatusInfo = Obj.Item("Name").ToString.ToLower
                    ElseIf PropertiesName = PrinterPropertiesName.SystemName Then
                        PrinterStatusInfo = Obj.Item("SystemName").ToString
                    ElseIf PropertiesName = PrinterPropertiesName.DriverName Then
                        PrinterStatusInfo = Obj.Item("DriverName").ToString
                    ElseIf PropertiesName = PrinterPropertiesName.Network Then
                        PrinterStatusInfo = Obj.Item("Network").ToString
                    ElseIf PropertiesName = PrinterPropertiesName.ServerName Then
                        If Obj.Item("ServerName") Is Nothing Then
                            PrinterStatusInfo = "Local"
                        Else
                            PrinterStatusInfo = Obj.Item("ServerName").ToString
                        End If
                    ElseIf PropertiesName = PrinterPropertiesName.PrinterShared Then
                        PrinterStatusInfo = Obj.Item("Shared")
                    ElseIf PropertiesName = PrinterPropertiesName.ShareName Then
                        If Obj.Item("ShareName") Is Nothing Then
                            PrinterStatusInfo = "Not Shared"
                        Else
                            PrinterStatusInfo = Obj.Item("ShareName")
                        End If
                    ElseIf PropertiesName = PrinterPropertiesName.SpoolEnabled Then
                        PrinterStatusInfo = Obj.Item("SpoolEnabled")
                    ElseIf PropertiesName = PrinterPropertiesName.PortName Then
                        PrinterStatusInfo = Obj.Item("PortName")
                    ElseIf PropertiesName = PrinterPropertiesName.WorkOffline Then
                        PrinterStatusInfo = Obj.Item("WorkOffline")
                    ElseIf PropertiesName = PrinterPropertiesName.PrinterState Then
                        PrinterStatusInfo = GetPrinterState(Obj.Item("PrinterState"))
                    ElseIf PropertiesName = PrinterPropertiesName.PrinterStatus Then
                        PrinterStatusInfo = GetPrinterStatusWord(Obj.Item("PrinterStatus"))
                    End If
                    Exit For
                End If
            Next
        Catch ex As System.Management.ManagementException
            PrinterStatusInfo = "Exception:-" + ex.Message
        End Try
        Return PrinterStatusInfo
    End Function

    ''' <summary>
    ''' Maps the PrinterState codes this class tests to words; any other value is returned as its
    ''' decimal text, for example 8 gives "8".
    ''' </summary>
    Private Function GetPrinterState(ByVal State As Long) As String
        If State = 0 Then
            Return "No Document"
        ElseIf State = 1 Then
            Return "Paused"
        ElseIf State = 1024 Then
            Return "Printing"
        ElseIf State = 1026 Then
            Return "Error Printing"
        ElseIf State = 1028 Then
            Return "Delete Printing"
        Else
            Return State
        End If
    End Function
    ''' <summary>
    ''' Same scheme for PrinterStatus: 3 reads Ready and unlisted codes such as 7 come back as "7".
    ''' </summary>
    Private Shared Function GetPrinterStatusWord(ByVal Status As Long) As String
        If Status = 3 Then
            Return "Ready"
        ElseIf Status = 1 Then
            Return "Paused"
        ElseIf Status = 2 Then
            Return "Unknown"
        ElseIf Status = 4 Then
            Return "Printing"
        ElseIf Status = 5 Then
            Return "Warming up"
        Else
            Return Status
        End If
    End Function

    Public Function GetSetAsDefaultPrinter() As String
        ' A new PrinterSettings starts on the system default printer, so its name is the current
        ' default.
        Return New PrinterSettings().PrinterName
    End Function

    ''' <summary>
    ''' Copies the installed printer names into a new list in the order the system reports them.
    ''' </summary>
    Public Function GetPrinterList() As ArrayList
        Dim I As Integer
        Dim PrinterList As New ArrayList
        For I = 0 To PrinterSettings.InstalledPrinters.Count - 1
            PrinterList.Add(PrinterSettings.InstalledPrinters.Item(I))
        Next
        Return PrinterList
    End Function

    ''' <summary>
    ''' Checks that the server behind a share name such as \\srv\P1 answers a ping or accepts a TCP
    ''' connection on port 139. A name that is not in that form gives an empty server name, falls
    ''' out of the If and returns the Boolean default False.
    ''' </summary>
    Public Function SharePrinterSystemPing(ByVal SharePrinterName As String) As Boolean
        Dim ServerName As String = GetSharePrinterServerName(SharePrinterName)
        If ServerName <> "" Then
            If Not IPSystemNamePing(ServerName) Then
                If Not TelNetConnect(ServerName, 139) Then Return False
                Return True
            Else
                Return True
            End If
        End If
    End Function

    Private Function GetSharePrinterServerName(ByVal SharePrinterName As String) As String
        Dim SharePrinterSystemName As String = ""
        Dim FullShareName As String = SharePrinterName
        ' Splitting \\srv\P1 on backslashes gives "", "", "srv", "P1", so four parts mean a UNC
        ' name with the server at index 2.
        If FullShareName.Split("\").Length = 4 Then
            SharePrinterSystemName = FullShareName.Split("\").GetValue(2).ToString
        End If
        Return SharePrinterSystemName
    End Function

    ''' <summary>
    ''' Succeeds only when the echo reply reports Success; unknown hosts and other errors return
    ''' False rather than throwing.
    ''' </summary>
    Public Function IPSystemNamePing(ByVal IpSystemName As String) As Boolean
        Try
            Dim p As New Ping()
            Dim reply As PingReply
            reply = p.Send(IpSystemName)
            If reply.Status = IPStatus.Success Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Const WmicPrinterByName As String = "wmic printer where Name='"
    ''' <summary>
    ''' Runs wmic hidden and waits for it to end; the Boolean is concatenated as True or False to
    ''' set the printer's Direct property.
    ''' </summary>
    Public Sub PrintDirectlyToThePrinterEnableDisable(ByVal EnableDisable As Boolean, ByVal SelectedPrinterName As String)
        Try
            Shell(WmicPrinterByName & EscapeWqlValue(SelectedPrinterName) & "' set Direct=" & EnableDisable, vbHide, True)
        Catch ex As System.Management.ManagementException
        End Try
    End Sub


    ''' <summary>
    ''' Deletes the printers named in a comma-separated list, moving the system default away from
    ''' any of them first. Entries are used as given, so a space after a comma becomes part of the
    ''' next name.
    ''' </summary>
    Public Sub DeleteInstallPrinter(ByVal DeleteInstallPrinterName As String)


        Try
            ' Nothing happens unless more than one printer is installed.
            If PrinterSettings.InstalledPrinters.Count > 1 Then
                Dim DefaultPrinterName As String
                DefaultPrinterName = GetSetAsDefaultPrinter()
                If DefaultPrinterName.Length = 1 Then Exit Sub
                Dim TotalPrinterList As ArrayList = GetPrinterList()
                Dim StrSplitValue() As String
                Dim PrinterName As String
                StrSplitValue = DeleteInstallPrinterName.Split(",")
                ' Proceeds only when the list has no more entries than installed printers. With 3
                ' printers, "A,B" gives 1 < 3 and continues, while "A,B,C,D" gives 3 < 3 and
                ' stops.
                If StrSplitValue.Length - 1 < PrinterSettings.InstalledPrinters.Count Then
                    Dim I, J As Integer
                    For I = 0 To StrSplitValue.Length - 1
                        PrinterName = StrSplitValue(I).ToString
                        ' If the default is being deleted, the first installed printer not in the
                        ' list becomes the new default before any deletion. When every installed
                        ' printer is listed, no new default is set.
                        If DefaultPrinterName.ToLower = PrinterName.ToLower Then
                            For J = 0 To TotalPrinterList.Count - 1
                                If Not StrSplitValue.Contains(TotalPrinterList(J).ToString, StringComparer.OrdinalIgnoreCase) Then ' one that stays
                                    SetDefaultSystemPrinter(TotalPrinterList(J).ToString)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                    Dim ComparePrinter As String
                    For I = 0 To StrSplitValue.Length - 1
                        PrinterName = StrSplitValue(I).ToString
                        ' UNC names get their backslashes doubled for wmic, and quotes are escaped
                        ' on the next line; other names keep backslashes as they are.
                        ComparePrinter = AddSlashSharePrinterName(PrinterName)
                        Shell(WmicPrinterByName & ComparePrinter.Replace("'", "\'") & "' Delete", vbHide, True)
                    Next
                End If
            End If
        Catch ex As System.Management.ManagementException
        End Try
    End Sub

    Private Function AddSlashSharePrinterName(ByVal PrinterName As String) As String
        Dim EncodeShareName As String
        Dim FullShareName As String = PrinterName
        If FullShareName.Split("\").Length = 4 Then
            ' Rebuilds \\srv\P1 as \\\\srv\\P1, the escaped form the wmic Name filter needs.
            EncodeShareName = "\\\\" + FullShareName.Split("\").GetValue(2).ToString + "\\" + FullShareName.Split("\").GetValue(3).ToString
        Else
            EncodeShareName = PrinterName
        End If
        Return EncodeShareName
    End Function

    ''' <summary>
    ''' Returns the folder of the executing assembly without a trailing directory separator. For
    ''' example, "C:\App\Lib.dll" gives "C:\App", and "/opt/app/Lib.dll" gives "/opt/app".
    ''' </summary>
    Public Function GetAppPath() As String
        Dim AppPath As String
        AppPath = [Assembly].GetExecutingAssembly.Location
        Dim I As Integer
        I = AppPath.Length - 1
        ' Walks back from the last character to the final directory separator; Substring then
        ' keeps everything before it.
        While AppPath.Substring(I, 1) <> IO.Path.DirectorySeparatorChar
            I -= 1
        End While
        AppPath = AppPath.Substring(0, I)
        Return AppPath
    End Function


    ''' <summary>
    ''' Shared across all instances, so concurrent TelNetConnect calls on different objects use the
    ''' same fields. The buffers declared with upper bound 128 hold 129 bytes.
    ''' </summary>
    Private Shared _client As New TcpClient
    Private Shared _sendbuffer(128) As Byte
    Private Shared _readbuffer(128) As Byte
    Private Shared _data As String
    Private Shared _bytecount As Integer

    Private Shared _stream As NetworkStream

    ''' <summary>
    ''' Replaces the shared send buffer with the ASCII bytes of Text and writes all of them to
    ''' _stream.
    ''' </summary>
    Private Sub Send(ByVal Text As String)
        _sendbuffer = Encoding.ASCII.GetBytes(Text)
        _stream.Write(_sendbuffer, 0, _sendbuffer.Length)
    End Sub

    Private Sub Read()
        _bytecount = _stream.Read(_readbuffer, 0, _readbuffer.Length)
        _data = Encoding.ASCII.GetString(_readbuffer)
    End Sub

    ''' <summary>
    ''' Reports whether a TCP connection to the host and port can be opened, closing it at once. The
    ''' port string is converted to a number for Connect. The 500 ms timeouts govern reads and
    ''' writes, not the connect attempt, and any failure returns False.
    ''' </summary>
    Public Function TelNetConnect(ByVal TelnetHostName As String, ByVal TelNetPort As String) As Boolean
        Dim TelnetConnected As Boolean
        TelnetConnected = False
        Try
            _client = New TcpClient
            _client.ReceiveTimeout = 500
            _client.SendTimeout = 500
            _client.NoDelay = True

            _client.Connect(TelnetHostName, TelNetPort)

            TelnetConnected = _client.Connected
            _client.Close()
            Return TelnetConnected
        Catch ex As Exception
            Return TelnetConnected
        End Try
    End Function
    ''' <summary>
    ''' Sets the system default printer through the WScript.Network COM object, bound late. The
    ''' result is True only when PrinterSettings then accepts the name as valid. Any exception,
    ''' including a failed COM call, returns False.
    ''' </summary>
    Public Function SetDefaultSystemPrinter(ByVal strPrinterName As String) As Boolean
        Dim oPrintDoc As PrintDocument = New PrintDocument
        Dim oWshNetwork As Object

        Try
            oWshNetwork = CreateObject("WScript.Network")
            oWshNetwork.SetDefaultPrinter(strPrinterName)
            oPrintDoc.PrinterSettings.PrinterName = strPrinterName
            If oPrintDoc.PrinterSettings.IsValid Then
                SetDefaultSystemPrinter = True
            Else
                SetDefaultSystemPrinter = False
            End If
        Catch
            SetDefaultSystemPrinter = False
        Finally
            oWshNetwork = Nothing
            oPrintDoc = Nothing
        End Try
    End Function

End Class
