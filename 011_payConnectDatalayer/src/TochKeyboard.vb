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
        Dim local() As Process = Process.GetProcesses

        For Each key As Process In local
            If key.ProcessName.ToLower.Contains("touchkeyboard") Then
                ' Kill the process.
                key.Kill()
            End If
        Next

    End Sub
End Class
