' Example host for 002: classifies the pending patches of a product, then prints the newest patch,
' the version text for the update server and the server's address.
' Usage: SylaZaExample.exe [PRODUCT]   (RPOS7 when not given; NT, RPOS6, DE)
Module Program
    Sub Main(ByVal args As String())
        Dim patches As New SylaZa.SylaZa(If(args.Length > 0, args(0), "RPOS7"))
        Dim edition As String = patches.getAssociatedProduct()
        patches.processPatch()
        Dim newest As DataTable = patches.getPatchDetails()
        Console.WriteLine("Edition: " & edition)
        For Each row As DataRow In newest.Rows
            Console.WriteLine("Newest patch: " & row("npu_code").ToString() & " (" & row("NPU_PRODUCT_NAME").ToString() & ", " & row("NPU_PRODUCT_URL").ToString() & ")")
        Next
        Console.WriteLine("Version for the update server: " & patches.getSamPosVersion(edition))
        Console.WriteLine("Update server: " & patches.getSAMUrl())
    End Sub
End Module
