Imports System.IO


Public Class clsLogs

    Public filename As String
    Public AppName As String
    Public Sub New(ByVal logAppName As String)
        ' The path is built from the current working directory, not the application base
        ' directory. Creating the folder here lets info append without failing on a missing
        ' directory.
        filename = Environment.CurrentDirectory & "\Binn\logs\" & logAppName & "_log.log"
        Dim fi As New FileInfo(filename)

        fi.Directory.Create()
    End Sub

    Public Sub info(ByVal info_msg As String)
        ' AppendAllText creates the file on first use, and each call adds one line.
        System.IO.File.AppendAllText(filename, "INFO - Date : " & DateTime.Now & " INFO Message : " & info_msg & Environment.NewLine)
    End Sub

End Class
