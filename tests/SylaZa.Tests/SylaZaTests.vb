Imports System.IO
Imports payConnectDatalayer

' Against the SQL Server stand-in: the product's database (DBNAME RPOS7) holds shop_mast and the
' patch rows; the installed version is read from the edition's base database.
Public Class SylaZaTests

    ''' <summary>
    ''' Maps each edition to the database whose MED_SHOP_MAST holds the installed version.
    ''' </summary>
    Private Shared ReadOnly BaseDb As New Dictionary(Of Integer, String) From {{1, "AlreLin"}, {3, "medishopdb"}, {5, "RPOS7"}}

    ''' <summary>
    ''' Each patch array is code, remarks, status, update version and exe version. Nothing binds as
    ''' NULL. Shop_mast, the version row, the notifications and all patch rows are reset first, so
    ''' each test sees only its own patches.
    ''' </summary>
    Private Shared Function Install(edition As Integer, currentVersion As String, ParamArray patches As String()()) As SylaZa
        Sql("RPOS7", "delete from shop_mast; insert into shop_mast (EDITION, DBPATH) values (@p0, 'C:\Patches'); delete from NT_PATCHES_UPDATE", edition)
        Sql(BaseDb(edition), "delete from MED_SHOP_MAST where MSM_DEFAULT = 1; insert into MED_SHOP_MAST (MSM_DEFAULT, MSM_RCVER) values (1, @p0); delete from med_notify_trans", currentVersion)
        For Each p In patches
            Sql("RPOS7", "insert into NT_PATCHES_UPDATE (NPU_CODE, NPU_REMARKS, NPU_STATUS, NPU_UPDATE_VERSION, NPU_UPDATE_EXE_VERSION, NPU_PRODUCT_URL) values (@p0, @p1, @p2, @p3, @p4, 'http://updates/')", p)
        Next
        Return New SylaZa("RPOS7")
    End Function

    ''' <summary>
    ''' Status reports process status, status and save path, joined with "/".
    ''' </summary>
    Private Shared Function Status(code As Integer) As String
        Return String.Join("/", From column In {"NPU_PROCESS_STATUS", "NPU_STATUS", "NPU_SAVETO"}
                                Select Sql("RPOS7", "select " & column & " from NT_PATCHES_UPDATE where NPU_CODE = @p0", code))
    End Function

    <Fact>
    Public Sub EditionIsReadFromShopMastAndCached()
        Dim patches = Install(3, "4.9")
        Assert.Equal("3", patches.getAssociatedProduct())
        ' After the call, baseProduct holds the same edition text that was returned.
        Assert.Equal("3", patches.baseProduct)
    End Sub

    <Fact>
    Public Sub ClassifiesEachPendingPatchAndNotifies()
        ' Against 7.4: 101 (7.3, older) gives 8/C and 102 (7.4, equal) gives 7/C, whether its
        ' status is empty or NULL. 103 (7.5, newer) gives 2/P. 104, already C, and 105, with
        ' remarks 0, are left untouched, and each classified patch adds one notification.
        Dim patches = Install(5, "7.4",
            {"101", "1", "", "", "7.3"}, {"102", "1", Nothing, "", "7.4"}, {"103", "1", "P", "", "7.5"},
            {"104", "1", "C", "", "7.9"}, {"105", "0", "P", "", "7.9"})
        patches.getAssociatedProduct()
        patches.processPatch()
        Assert.Equal({"8/C/C:\Patches", "7/C/C:\Patches", "2/P/C:\Patches"}, {Status(101), Status(102), Status(103)})
        Assert.Null(Sql("RPOS7", "select NPU_PROCESS_STATUS from NT_PATCHES_UPDATE where NPU_CODE in (104, 105) and NPU_PROCESS_STATUS is not null"))
        Assert.Equal(3, CInt(Sql("RPOS7", "select count(*) from med_notify_trans where mnt_name = 'NTERP!##!900444!##!NPU_CODE' and mnt_status = 'P'")))
    End Sub

    <Theory>
    <InlineData(3, "4.9", "4", "10", "2/P")>
    <InlineData(3, "4", "4", "0.4", "7/C")>
    <InlineData(5, "7.9", "", "7.10", "2/P")>
    <InlineData(1, "1.2.3", "122", "", "8/C")>
    Public Sub ComparesVersionsAsEachEditionDoes(edition As Integer, current As String, update As String, exe As String, expected As String)
        ' The 7.9 against 7.10 row gives 2/P, so 7.10 counts as newer: parts are compared as
        ' numbers, not as text.
        Dim patches = Install(edition, current, {"301", "1", "P", update, exe})
        patches.getAssociatedProduct()
        patches.processPatch()
        Assert.StartsWith(expected & "/", Status(301))
    End Sub

    <Fact>
    Public Sub LogsWhenNoPatchIsPending()
        Dim log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs", "payConnectDatalayer_log.txt")
        ' The number of pieces is one more than the number of matches. A missing log counts as 1,
        ' meaning none.
        Dim before As Integer = If(File.Exists(log), File.ReadAllText(log).Split({"No patch is pending"}, StringSplitOptions.None).Length, 1)
        ' Patch 401 is already C, so nothing is pending, and exactly one more entry must appear.
        Dim patches = Install(5, "7.4", {"401", "1", "C", "", "7.9"})
        patches.getAssociatedProduct()
        patches.processPatch()
        Assert.Equal(before + 1, File.ReadAllText(log).Split({"No patch is pending"}, StringSplitOptions.None).Length)
    End Sub

    <Fact>
    Public Sub NewestPatchIsReturnedAndOlderOnesAreMarkedObsolete()
        ' Only 503, the highest version, comes back. 501 and 502, including 502 with status S, are
        ' marked O.
        Dim patches = Install(5, "7.4", {"501", "1", "P", "", "7.5"}, {"502", "1", "S", "", "7.6"}, {"503", "1", "P", "", "7.7"})
        Dim newest As DataTable = patches.getPatchDetails()
        Assert.Equal("503", newest.Rows.Cast(Of DataRow).Single()("npu_code").ToString())
        Assert.Equal(2, CInt(Sql("RPOS7", "select count(*) from NT_PATCHES_UPDATE where NPU_STATUS = 'O' and NPU_CODE in (501, 502)")))
    End Sub

    <Theory>
    <InlineData(5, "7.4", "7.0.0.RC7.4")>
    <InlineData(3, "6500.12", "6.5.0.0_12")>
    <InlineData(3, "6500", "6.5.0.0")>
    <InlineData(1, "1.2.3", "1.2.3")>
    Public Sub VersionTextForTheUpdateServer(edition As Integer, current As String, expected As String)
        Dim patches = Install(edition, current)
        Assert.Equal(expected, patches.getSamPosVersion(edition.ToString()))
    End Sub

    <Fact>
    Public Sub UpdateServerAddressComesFromLocalDataAndMustBeSet()
        Dim patches = Install(5, "7.4")
        Try
            ' The address is read on each call, so emptying it makes getSAMUrl throw. Finally
            ' restores it for later tests.
            setLocalData("GFTSERVER", "")
            Assert.Equal("SAM URL is empty", Assert.Throws(Of Exception)(Function() patches.getSAMUrl()).Message)
        Finally
            setLocalData("GFTSERVER", "http://127.0.0.1/sam/")
        End Try
        Assert.Equal("http://127.0.0.1/sam/", patches.getSAMUrl())
    End Sub
End Class
