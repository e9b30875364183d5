''' <summary>
''' Small dialog: the OK button closes the form, and clicking the link label hands a help-page web
''' address to Process.Start, opening it outside the application.
''' </summary>
Public Class FrmDownloadWindow

    Private Sub ButOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOk.Click
        Me.Close()
    End Sub

    Private Sub LlblDotNetFW25_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LlblDotNetFW25.LinkClicked
        System.Diagnostics.Process.Start("https://help.print.evvevo.com/Prerequisites-to-configure-Regional-language-print.html")
    End Sub
End Class
