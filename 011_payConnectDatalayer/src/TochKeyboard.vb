''' <summary>
''' Starts and stops an external touch keyboard: callTouchKeyboard launches it from the RPOSPATH
''' folder in localdata.ini, passing x and y as arguments, and killTouchKeyboard ends it by process
''' name.
''' </summary>
Public Class TochKeyboard


    Public Sub callTouchKeyboard(ByVal x As Double, ByVal y As Double)
        Try
            System.Diagnostics.Process.Start(System.IO.Path.Combine(getLocalData("RPOSPATH"), "Binn", "payConnect", "TouchKeyboard.exe"), x.ToString & " " & y.ToString)
        Catch ex As Exception
            WriteErrorLog(ex.ToString)
        End Try

    End Sub
    Public Sub killTouchKeyboard()
        ' Get a list of all running processes.
        Dim processes() As Process = Process.GetProcesses

        For Each running As Process In processes
            ' Any process whose name contains "touchkeyboard" in any case is killed, not only the
            ' one this class started.
            If running.ProcessName.ToLower.Contains("touchkeyboard") Then
                ' Kill the process.
                running.Kill()
            End If
        Next

    End Sub
End Class
