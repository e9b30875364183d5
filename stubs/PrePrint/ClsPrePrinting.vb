' Stand-in for the EasyPrint print engine's COM object PrePrint.ClsPrePrinting (the maker's report
' renderer, not in the repository): only what 009 calls. It renders nothing: each request that would
' print, open the printer settings or mail a file is kept in Requests. getHexCode and getUNI8Format
' are computed from the text they get.
<System.Runtime.InteropServices.ProgId("PrePrint.ClsPrePrinting")>
Public Class ClsPrePrinting
    Public ReadOnly Property Requests As New List(Of String)
    Public Property ConnectionString As String
    Public Property DesignPath As String

    Public Function DBConnectionPrePrint(ByVal connectionString As String, ByVal designPath As String) As Boolean
        Me.ConnectionString = connectionString
        Me.DesignPath = designPath
        Return True
    End Function

    ''' <summary>A print request for a profile; the arguments are kept as given.</summary>
    Public Function ConPrePrint(ByVal docType As Integer, ByVal preview As Boolean, ByVal profileSeqNo As String, ByVal profileId As String,
                                Optional ByVal arg5 As Object = Nothing, Optional ByVal arg6 As Object = Nothing,
                                Optional ByVal arg7 As Object = Nothing, Optional ByVal arg8 As Object = Nothing,
                                Optional ByVal arg9 As Object = Nothing, Optional ByVal arg10 As Object = Nothing,
                                Optional ByVal arg11 As Object = Nothing) As Boolean
        Requests.Add("print " & profileSeqNo & " " & profileId)
        Return True
    End Function

    Public Sub openPrinterSetting_EvleRex(ByVal profileId As String)
        Requests.Add("printer setting " & profileId)
    End Sub

    Public Sub openMailSetting_EvleRex(ByVal fileName As String)
        Requests.Add("mail " & fileName)
    End Sub

    ''' <summary>Each character's UTF-16 code as four hex digits.</summary>
    Public Function getHexCode(ByVal text As String) As String
        Return String.Concat(text.Select(Function(c) AscW(c).ToString("X4")))
    End Function

    ''' <summary>The text's UTF-8 bytes, one character per byte.</summary>
    Public Function getUNI8Format(ByVal text As String) As String
        Return New String(System.Text.Encoding.UTF8.GetBytes(text).Select(Function(b) ChrW(b)).ToArray())
    End Function
End Class
