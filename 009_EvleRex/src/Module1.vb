''' <summary>
''' Entry point sets server, password, database and product on a ComGARVENEX instance, then calls
''' ShowCustomerMaster with 4408.
''' </summary>
Module Module1

    Public Sub main()
        Dim A As New ComGARVENEX

        A.RLE_ServerName(".\gft")
        A.RLE_ServerPassword("YOUR_PASSWORD")
        A.RLE_ServerDatabaseName("medishopdb")
        A.RLE_Product("rpos6")

        A.ShowCustomerMaster(4408)

    End Sub

End Module
