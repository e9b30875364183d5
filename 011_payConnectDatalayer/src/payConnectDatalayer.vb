Imports Microsoft.Win32
''' <summary>
''' Sets up the product's shared state and connection settings in its constructor, then opens
''' connections to named databases on demand.
''' </summary>
Public Class payConnectDatalayer

    Private objCn As classConnection
    Public AccountsDLL As Object = Nothing

    Private maindbname As String
    Private prdname As String
    Private _baseDbName As String
    Private _TracDbName As String
    Private _AudDbName As String
    Public Property baseDbName() As String
        Get
            Return _baseDbName
        End Get
        Set(ByVal value As String)
            _baseDbName = value
        End Set
    End Property
    Public Property TracDbName() As String
        Get
            Return _TracDbName
        End Get
        Set(ByVal value As String)
            _TracDbName = value
        End Set
    End Property
    Public Property AudDbName() As String
        Get
            Return _AudDbName
        End Get
        Set(ByVal value As String)
            _AudDbName = value
        End Set
    End Property

    ''' <summary>
    ''' The order matters: objAP must exist before initializeConnectionObject reads its flags, and
    ''' that call sets the ini path that getLocalData("DBNAME") reads. Any exception is logged with
    ''' an alert and leaves the object partly initialised.
    ''' </summary>
    Public Sub New(ByVal pname As String, Optional ByVal isClientOffline As Boolean = False)
        Try
            prdname = pname
            modApplicationPropertyInit_dotNet.InitApplicationPrep(prdname)
            common_connection.initializeConnectionObject(prdname)
            ' DBNAME is read raw, not decrypted.
            maindbname = getLocalData("DBNAME")
            objCn = New classConnection(maindbname, isClientOffline)

            ' Product names other than the RPOS7 and RPOS6 forms, including DE, get the DE
            ' database names.
            If prdname = "RPOS7" Then
                baseDbName = "RPOS7"
                TracDbName = "RPOS7TracDB"
                AudDbName = "MedAudDBRPOS7"
            ElseIf prdname = "RPOS6" Or prdname = "RPOS6.5" Or prdname = "RPOS" Then ' as InitApplicationPrep takes them
                baseDbName = "medishopdb"
                TracDbName = "RPOSTracDB"
                AudDbName = "rposauditdb"
            Else
                baseDbName = "AlreLin"
                TracDbName = "DETRACDB"
                AudDbName = "MedAudDBDE"
            End If

        Catch ex As Exception
            WriteErrorLog(ex.Message, True, "dashBoardDataLayer", "CreateAccObject", True)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a new connection to dbname on each call and returns the first value the query yields
    ''' as a string.
    ''' </summary>
    Public Function getValueFromTbl(ByVal qry As String, ByVal dbname As String, Optional ByVal isClientOffline As Boolean = False) As String
        Dim con As New classConnection(dbname, isClientOffline)
        Return CStr(con.GetValueFromTbl(qry, True, Nothing, 30))
    End Function
End Class
