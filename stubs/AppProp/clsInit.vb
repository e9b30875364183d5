' Stand-in for the suite's application-properties COM object (not part of the suite): the
' classes that InitApplicationPrep creates as "AppProp" & {Retail|FNB|Dist|""} & "Evvevo.clsInit".
' This installation is no dealership and no marketing partner, so no dealer details are overridden.
Imports System.Runtime.InteropServices

<ProgId("AppPropEvvevo.clsInit")>
Public Class clsInit
    Public ReadOnly Property IsDealerShipProgram As Boolean = False
    Public ReadOnly Property isMarketingPartner As Boolean = False
    Public Property DealerContactInfo As String()

    Public Sub Class_Initialize()
    End Sub

    Public Sub OverRideDealerContactInfo(ByVal dealerId As String, ByVal dealerName As String, ByVal contactNumber As String, ByVal email As String, ByVal website As String, ByVal helpDocumentLink As String, ByVal shortName As String)
        DealerContactInfo = {dealerId, dealerName, contactNumber, email, website, helpDocumentLink, shortName}
    End Sub
End Class

<ProgId("AppPropRetailEvvevo.clsInit")>
Public Class clsInitRetail
    Inherits clsInit
End Class

<ProgId("AppPropFNBEvvevo.clsInit")>
Public Class clsInitFNB
    Inherits clsInit
End Class

<ProgId("AppPropDistEvvevo.clsInit")>
Public Class clsInitDist
    Inherits clsInit
End Class
