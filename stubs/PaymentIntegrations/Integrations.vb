' Stand-ins for the maker's other payConnect integrations (not part of the suite): Paytm, Benow,
' Ongo, M-Pesa and Geidea, and behind them payment services that cannot be had here. Each is a
' public class with the members payConnect calls late-bound, and answers from the request it is
' given, in the reply shape of the suite's own integrations (008's ResponseToPOS): a request with a
' positive Amount is approved, with a new transaction ID; any other amount is declined.
Imports Newtonsoft.Json.Linq

Namespace PaymentServiceStandIn
    Public MustInherit Class Integration
        Private ReadOnly service As String

        Protected Sub New(ByVal service As String)
            Me.service = service
        End Sub

        Public Function InitPayConnect(ByVal jsonIp As String) As String
            Dim request As JObject = JObject.Parse(jsonIp)
            Return New JObject(New JProperty("status", "success"),
                               New JProperty("message", service & " ready for counter " & CStr(request("CounterName")))).ToString()
        End Function

        Public Function ConfigureDevice(ByVal jsonIp As String) As String
            Dim request As JObject = JObject.Parse(jsonIp)
            Return New JObject(New JProperty("status", "success"),
                               New JProperty("message", service & " device " & CStr(request("MacID")) & " mapped to counter " & CStr(request("CounterName")))).ToString()
        End Function

        Public Function PerformTransaction(ByVal jsonIp As String) As String
            Dim request As JObject = JObject.Parse(jsonIp)
            Dim amount As String = CStr(request("Amount"))
            Dim txnType As String = CStr(request("TxnType"))
            Dim approved As Boolean = Val(amount) > 0
            Dim txnId As String = If(approved, service.ToUpper() & DateTime.Now.ToString("yyyyMMddHHmmssfff"), "")
            Return New JObject(New JProperty("status", If(approved, "success", "failure")),
                               New JProperty("statusCode", If(approved, "0", "1")),
                               New JProperty("ContactInfo", New JArray()),
                               New JProperty("message", service & " " & txnType & " of " & amount & If(approved, " approved", " declined: the amount must be positive")),
                               New JProperty("PaymentType", txnType),
                               New JProperty("TxnId", txnId),
                               New JProperty("RefNo", txnId),
                               New JProperty("BillNo", CStr(request("BillNo"))),
                               New JProperty("Amount", amount)).ToString()
        End Function
    End Class
End Namespace

Namespace Paytm
    Public Class PaytmIntegrationClass
        Inherits PaymentServiceStandIn.Integration
        Public Sub New()
            MyBase.New("Paytm")
        End Sub
    End Class
End Namespace

Namespace BenowIntegration
    Public Class BenowIntegrationClass
        Inherits PaymentServiceStandIn.Integration
        Public Sub New()
            MyBase.New("Benow")
        End Sub
    End Class
End Namespace

Namespace OngoIntegration
    Public Class OngoIntegrationClass
        Inherits PaymentServiceStandIn.Integration
        Public Sub New()
            MyBase.New("Ongo")
        End Sub
    End Class
End Namespace

Namespace MPesa
    Public Class MpesaIntegration
        Inherits PaymentServiceStandIn.Integration
        Public Sub New()
            MyBase.New("MPesa")
        End Sub
    End Class
End Namespace

Namespace GeIdeaIntegration
    Public Class GeIdeaIntegrationClass
        Inherits PaymentServiceStandIn.Integration
        Public Sub New()
            MyBase.New("GeIdea")
        End Sub
    End Class
End Namespace
