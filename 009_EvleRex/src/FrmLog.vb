''' <summary>
''' The preview's error-log window: shows the log file Log_EvleRex.txt under garvenexDesignPath.
''' </summary>
Public Class FrmLog
    Inherits Form

    ''' <summary>
    ''' It fills the window and does not wrap, so long log lines scroll sideways instead of
    ''' breaking.
    ''' </summary>
    Private ReadOnly TxtLog As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Dock = DockStyle.Fill}

    Public Sub New()
        Text = "EvveVo EasyPrint Error Log"
        Size = New Size(700, 500)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(TxtLog)
    End Sub

    Private Sub FrmLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' A missing file or folder raises a subclass of IOException, so it is logged instead
            ' of thrown.
            TxtLog.Text = IO.File.ReadAllText(garvenexDesignPath & "\Log_EvleRex.txt")
            TxtLog.Select(0, 0)
        Catch ex As IO.IOException
            writeErrorLog("FrmLog_Load", ex.ToString)
        End Try
    End Sub
End Class
