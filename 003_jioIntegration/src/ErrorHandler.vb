''' <summary>
''' Appends a timestamped entry to a per-application log file and, for errors, starts an alert
''' program that sits beside the executable. The log folder is built from a path value in the
''' current user's registry, and the assembly name forms the file name. Every call also overwrites
''' the shared Res property with a failed-status JSON string built from the message. Any exception
''' inside is swallowed and only replaces Res with the exception text, so callers never see a throw.
''' </summary>
Module ErrorHandler
    Public Sub WriteErrorLog(ByVal Msg As String, Optional ByVal isError As Boolean = False, Optional ByVal Formname As String = "", Optional ByVal methodname As String = "", Optional ByVal stoprun As Boolean = False)
        Try
            Dim myAppName As String
            Dim myLogFile As String
            Dim myFile As IO.FileInfo
            Dim rogofficepath As String
            Dim regRkey As Microsoft.Win32.RegistryKey
            Try
                myAppName = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
                ' If the key or value is missing, a later call throws and the Catch below sets Res
                ' without writing any log.
                regRkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Evvevo", True)
                rogofficepath = CStr(regRkey.GetValue("RPOS7PATH"))
                regRkey.Close()
                myLogFile = rogofficepath + "\Binn\Jio\logs\" + myAppName + "_log.txt"
                myFile = New System.IO.FileInfo(myLogFile)
                ' Create has no effect when the folder already exists, so it can run on every
                ' call.
                myFile.Directory.Create()
                myFile = Nothing
                ' Res is set before the write, so it holds the failure even if writing then fails
                ' and the Catch rewrites it.
                Res = "{""status"":""failed"",""message"":""" + Msg + """}"
                ' Append mode creates the file if absent and writes at its end.
                Using sW As New System.IO.StreamWriter(System.IO.File.Open(myLogFile, IO.FileMode.Append, IO.FileAccess.Write))
                    Dim log As New System.Text.StringBuilder
                    log.AppendLine("Date : " & My.Computer.Clock.LocalTime.ToString)
                    If isError = True Then
                        log.AppendLine("Form/Module :" & Formname & vbCrLf & "Procedure/Function : " & methodname)
                    End If
                    log.AppendLine(Formname & " : " & Msg)
                    log.AppendLine("*********************************************************")
                    log.AppendLine()

                    sW.WriteLine(log.ToString)
                End Using

                If isError = True Then
                    If IO.File.Exists(Application.StartupPath & "\showAlert.exe") = True Then
                        ' Double quotes become single quotes and the text is wrapped in quotes, so
                        ' the message reaches showAlert.exe as one argument.
                        Msg = """" & Replace(Msg, """", "'") & """"
                        myAppName = """" & myAppName & """"

                        ' With Wait set to False, Shell returns at once without waiting for the
                        ' alert.
                        Shell("""" & Application.StartupPath & "\showAlert.exe"" " & Msg & " " & myAppName & " 1 1", AppWinStyle.MinimizedFocus, False, -1)
                    End If
                End If

            Catch ex As Exception

                Res = "{""status"":""failed"",""message"":""" & Formname & " : " & ex.Message & """}"
            End Try
        Finally

        End Try
    End Sub
End Module
