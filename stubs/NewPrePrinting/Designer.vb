' Stand-in for the EasyPrint template designer NewPrePrinting.exe (the maker's program, not in the
' repository), which 009's preview starts with "connection string,profile id". It only shows what it
' was given.
Module Designer
    Sub Main(ByVal args As String())
        Dim given = String.Join(" ", args)
        Dim form As New Form With {.Text = "EasyPrint designer (stand-in)", .Width = 500, .Height = 160}
        form.Controls.Add(New Label With {.Dock = DockStyle.Fill, .Text = "Profile " & given.Substring(given.LastIndexOf(","c) + 1) & vbCrLf & given})
        Application.Run(form)
    End Sub
End Module
