Imports System.IO

Module ErrorHandler
    ''' <summary>
    ''' Appends a timestamped entry to a per-assembly log file and also replaces the shared Res with
    ''' a failed JSON status carrying Msg. When isError is set, it adds form and procedure lines and
    ''' launches a desktop alert.
    ''' </summary>
    Public Sub WriteErrorLog(Msg As String, Optional isError As Boolean = False, Optional Formname As String = "", Optional methodname As String = "", Optional stoprun As Boolean = False)
        Try
            Dim appname = Reflection.Assembly.GetExecutingAssembly().GetName().Name
            Dim strPath As String
            ' If the registry key or its value is missing, the exception lands in the empty Catch.
            ' Nothing is logged, Res keeps its old value, and logging never throws to the caller.
            Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Evvevo", True)
                strPath = CStr(key.GetValue("RPOS7PATH")) & "\Binn\Finja\logs\" & appname & "_log.txt"
            End Using
            Dim fileInfo = New FileInfo(strPath)
            fileInfo.Directory.Create()
            ' JsonConvert.ToString quotes and escapes Msg, so a message containing quotes still
            ' gives valid JSON. Res is set before the file is opened, so it changes even if the
            ' write fails.
            Res = "{""status"":""failed"",""message"":" & Newtonsoft.Json.JsonConvert.ToString(Msg) & "}"
            Using writer = New System.IO.StreamWriter(System.IO.File.Open(strPath, System.IO.FileMode.Append, System.IO.FileAccess.Write))
                Dim sb = New Text.StringBuilder()
                sb.AppendLine("Date : " & My.Computer.Clock.LocalTime.ToString)
                If isError = True Then
                    sb.AppendLine("Form/Module :" & Formname & vbCrLf & "Procedure/Function : " & methodname)
                End If
                sb.AppendLine(Formname & " : " & Msg)
                sb.AppendLine("*********************************************************")
                sb.AppendLine()
                writer.WriteLine(sb.ToString())
            End Using
            If isError = True Then
                If IO.File.Exists(Application.StartupPath & "\showAlert.exe") Then
                    Msg = """" & Msg & """"
                    appname = """" & appname & """"
                    ' The message and the assembly name are each wrapped in quotes so that spaces
                    ' inside them stay single arguments to showAlert.exe.
                    Shell("""" & Application.StartupPath & "\showAlert.exe"" " & Msg & " " & appname & " " & "1 1")
                End If
            End If
        Catch ex As Exception
        Finally
        End Try
    End Sub

End Module
