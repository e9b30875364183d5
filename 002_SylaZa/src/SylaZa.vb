''' <summary>
''' Checks pending rows of NT_PATCHES_UPDATE against the installed point-of-sale version and records
''' the outcome for each row. The constructor opens a connection on the local DBNAME setting.
''' getAssociatedProduct caches the shop's EDITION in baseProduct, and processPatch branches on that
''' value. getPosVersion picks the product database and stores it in baseDbName, which updateStatus
''' then uses to address the notification table. getPatchDetails keeps only the newest patch pending
''' and returns it, and getSAMUrl and getSamPosVersion supply the server setting and a formatted
''' version text.
''' </summary>
Public Class SylaZa
    Dim objCn As classConnection
    ''' <summary>
    ''' Holds the last pending-patch query result from processPatch.
    ''' </summary>
    Dim dt As New DataTable
    Private _baseDbName As String
    Private _baseProductPath As String
    Private _baseProduct As String
    Private _updateversion As String
    Public Property baseDbName() As String
        Get
            Return _baseDbName
        End Get
        Set(value As String)
            _baseDbName = value
        End Set
    End Property

    Public Property baseProductPath() As String
        Get
            Return _baseProductPath
        End Get
        Set(value As String)
            _baseProductPath = value
        End Set
    End Property

    Public Property baseProduct() As String
        Get
            Return _baseProduct
        End Get
        Set(value As String)
            _baseProduct = value
        End Set
    End Property

    Public Property updateversion() As String
        Get
            Return _updateversion
        End Get
        Set(value As String)
            _updateversion = value
        End Set
    End Property

    Sub New(prdname As String)
        modApplicationPropertyInit_dotNet.InitApplicationPrep(prdname)
        initializeConnectionObject(prdname)
        ' The DBNAME read here names the database that every later query in this class runs
        ' against.
        Dim strdb As String = getLocalData("DBNAME", "LOCAL")
        objCn = New classConnection(strdb)

    End Sub

    ' Classifies each pending patch against the installed version.
    Public Sub processPatch()
        Dim strqry As String = "select npu_code,NPU_UPDATE_VERSION,NPU_UPDATE_EXE_VERSION from NT_PATCHES_UPDATE where NPU_REMARKS=1 and ISNULL(NULLIF(NPU_STATUS,''),'P') ='P'"

        dt = objCn.GetDataTable(strqry, Nothing)
        ' A Nothing result and an empty table (checked further down) both log the same message and
        ' change no rows.
        If dt Is Nothing Then
            WriteErrorLog("No patch is pending", False, "", "", False)
            Exit Sub
        End If
        ' This also sets baseDbName, which updateStatus needs for its notification insert.
        Dim currentVersion As String = getPosVersion(baseProduct)
        Dim serverMajor As Integer
        Dim serverMinor As Integer
        Dim currentMajor As Integer
        Dim currentMinor As Integer
        If baseProduct = 3 Or baseProduct = 5 Then
            Try
                ' For "7.10" this gives major 7 and minor 10. For "7" there is no index 1, so the
                ' catch keeps major 7 with minor 0.
                currentMinor = currentVersion.Split(".")(1)
                currentMajor = currentVersion.Split(".")(0)

            Catch ex As Exception
                currentMinor = 0
                currentMajor = currentVersion.Split(".")(0)
            End Try

        Else
            ' Other editions compare as one number without the dots, so "1.2.3" becomes 123.
            currentMajor = currentVersion.Replace(".", "")
            currentMinor = 0
        End If

        If dt.Rows.Count > 0 Then
            For Each row As DataRow In dt.Rows
                If baseProduct = 1 Then
                    updateversion = row("NPU_UPDATE_VERSION").ToString
                ElseIf baseProduct = 3 Then
                    ' The exe version is rounded to a whole number and used as the minor part, so
                    ' update "7" with exe "9.6" gives "7.10". Math.Round rounds halves to even by
                    ' default, so 2.5 gives 2.
                    updateversion = row("NPU_UPDATE_VERSION").ToString & "." & CStr(Math.Round(Convert.ToDouble(row("NPU_UPDATE_EXE_VERSION").ToString())))
                ElseIf baseProduct = 5 Then
                    ' The exe version is taken as written, so "7.10" gives minor 10, as the current
                    ' version's text does.
                    updateversion = row("NPU_UPDATE_EXE_VERSION").ToString().Trim()
                End If
                If baseProduct = 3 Or baseProduct = 5 Then
                    Try
                        serverMinor = updateversion.Split(".")(1)
                        serverMajor = updateversion.Split(".")(0)

                    Catch ex As Exception
                        serverMinor = 0
                        serverMajor = updateversion.Split(".")(0)
                    End Try
                Else
                    serverMajor = updateversion
                    serverMinor = 0
                End If
                ' Versions are compared major first and then minor. Against installed 7.10, server
                ' 7.11 is stored as status 2/P, 7.10 as 7/C, and 7.9 or 6.x as 8/C.
                If serverMajor > currentMajor Then
                    updateStatus(row("NPU_CODE").ToString, "2", "P", "New update info received")
                ElseIf serverMajor = currentMajor Then
                    If serverMinor > currentMinor Then
                        updateStatus(row("NPU_CODE").ToString, "2", "P", "New update info received")
                    ElseIf serverMinor = currentMinor Then
                        updateStatus(row("NPU_CODE").ToString, "7", "C", "Patch already applied")
                    Else
                        updateStatus(row("NPU_CODE").ToString, "8", "C", "Patch lesser than current patch")
                    End If
                Else
                    updateStatus(row("NPU_CODE").ToString, "8", "C", "Patch lesser than current patch")

                End If

            Next

        Else
            WriteErrorLog("No patch is pending", False, "", "", False)
        End If


    End Sub

    ''' <summary>
    ''' Writes the outcome to one patch row and then queues a notification carrying its code. Text
    ''' values have their single quotes doubled.
    ''' </summary>
    Public Sub updateStatus(npu_code As String, NPU_REMARKS As String, NPU_STATE As String, Optional NPU_PROCESS_REMARKS As String = "")
        Dim strQry As String
        ' npu_code is placed without quotes, so it must be numeric text like the codes read from
        ' the table. NPU_SAVETO is copied from shop_mast's DBPATH.
        strQry = "update NT_PATCHES_UPDATE set NPU_PROCESS_STATUS='" & Replace(NPU_REMARKS, "'", "''") & "',NPU_PROCESS_REMARKS ='" & Replace(NPU_PROCESS_REMARKS, "'", "''") & "',NPU_STATUS='" & Replace(NPU_STATE, "'", "''") & "',NPU_SAVETO = (select DBPATH from shop_mast) where npu_code=" & npu_code
        objCn.ExecuteQry(strQry, True, Nothing, 30000)

        ' The target database comes from baseDbName. Without a prior getPosVersion or property
        ' set, the name is blank and the table name starts with "..".
        strQry = "insert into " & baseDbName & "..med_notify_trans (mnt_name ,mnt_value, mnt_status) values('NTERP!##!900444!##!NPU_CODE', '" & Replace(npu_code, "'", "''") & "','P')"

        objCn.ExecuteQry(strQry, True, Nothing, 30000)
    End Sub
    Public Function getPatchDetails() As DataTable

        ' Marks as 'O' every P or S row whose code is below the highest code, so only the newest
        ' row can stay pending.
        Dim strqry As String = "update NT_PATCHES_UPDATE set  NPU_STATUS='O' where NPU_STATUS in ('P','S') and NPU_CODE < (select max(npu_code) from nt_patches_update)"
        objCn.ExecuteQry(strqry, True, Nothing, 30000)
        ' If the newest row is not 'P', this returns an empty table.
        strqry = "select top 1 npu_code,NPU_PRODUCT_URL,NPU_PRODUCT_NAME,NPU_SAVETO,NPU_UPDATE_EXE_VERSION,NPU_UPDATE_VERSION,npu_spack_hash,NPU_HQVERSION,NPU_PATCH_SOURCE from NT_PATCHES_UPDATE where NPU_STATUS='P' order by NPU_CODE desc"


        Return objCn.GetDataTable(strqry, Nothing)


    End Function

    Public Function getAssociatedProduct() As String
        Dim strqry As String = "select EDITION from shop_mast"
        ' processPatch and getPosVersion compare this cached edition to 1, 3 and 5.
        baseProduct = objCn.GetValueFromTbl(strqry, True, Nothing, 30)
        Return baseProduct
    End Function

    Private Function getPosVersion(product As String) As String
        Dim strVersion As String = ""
        ' Each known edition maps to its own database, and the version is read from that
        ' database's default shop row. Any other edition logs an error, returns an empty string
        ' and leaves baseDbName as it was.
        If product = 3 Then
            baseDbName = "medishopdb"
            strVersion = objCn.GetValueFromTbl("select msm_rcver from " & baseDbName & "..MED_SHOP_MAST where MSM_DEFAULT=1", True, Nothing, 30)

        ElseIf product = 5 Then
            baseDbName = "RPOS7"
            strVersion = objCn.GetValueFromTbl("select msm_rcver from " & baseDbName & "..MED_SHOP_MAST where MSM_DEFAULT=1", True, Nothing, 30)
        ElseIf product = 1 Then
            baseDbName = "AlreLin"
            strVersion = objCn.GetValueFromTbl("select msm_rcver from " & baseDbName & "..MED_SHOP_MAST where MSM_DEFAULT=1", True, Nothing, 30)
        Else : WriteErrorLog("Product name is invalid", False, "", "", False)
        End If
        Return strVersion
    End Function
    Public Function getSamPosVersion(product As String) As String
        Dim strVersion As String = getPosVersion(product)
        Dim samVersion As String = String.Empty
        If product = "5" Then
            ' Installed version "12" becomes "7.0.0.RC12".
            samVersion = "7.0.0.RC" + strVersion
        ElseIf product = "3" Then
            Dim versionParts() As String = Split(strVersion, ".")
            If versionParts.Length = 1 Then
                samVersion = versionParts(0).Insert(1, ".").Insert(3, ".").Insert(5, ".")
            Else
                samVersion = versionParts(0).Insert(1, ".").Insert(3, ".").Insert(5, ".") + "_" + versionParts(1)
            End If
        ElseIf product = "1" Then
            samVersion = strVersion
        End If
        Return samVersion
    End Function
    Public Function getSAMUrl() As String
        Dim solbeniaServer As String = getLocalData("GFTSERVER", "LOCAL")
        ' A missing or empty GFTSERVER setting raises an exception instead of returning an empty
        ' value.
        If String.IsNullOrEmpty(solbeniaServer) Then
            Throw New Exception("SAM URL is empty")
        End If
        Return solbeniaServer
    End Function
End Class
