' Carries a reply as plain properties with no behaviour: every value is a string, except
' ContactInfo, which is a list of strings.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class ResponseToPOS
    Public Property status As String
    Public Property statusCode As String
    Public Property ContactInfo As List(Of String)
    Public Property message As String
    Public Property PaymentType As String
    Public Property TxnId As String
    Public Property RefNo As String
    Public Property BillNo As String
    Public Property Amount As String
End Class
