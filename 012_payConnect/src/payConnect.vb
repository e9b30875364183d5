' Sends a JSON payment request to an integration object chosen by its IntegrationType, then calls
' one method on that object chosen by TxnType. selectOpr reads the product's install folder from
' the current user's registry. It passes that folder to readIniValue to get the class name for
' integration types it doesn't build itself. Exceptions are caught and returned as a JSON failure
' string, so callers always get text back.
Imports Paytm
Imports GeIdeaIntegration
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32
Imports Newtonsoft.Json.Linq

Public Class payConnectClass

    Public Const ClassId As String = ""
    Public Const InterfaceId As String = ""
    Public Const EventsId As String = ""

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' jsonIp must hold ProductName, IntegrationType and TxnType. The xml argument is used only by
    ''' the "syrira" branch.
    ''' </summary>
    Public Function selectOpr(ByVal jsonIp As String, Optional ByVal xml As String = "") As String

        Dim jsonobj As JObject = JObject.Parse(jsonIp)
        Dim integrationObj As Object
        Dim response As String
        Dim dllClass As String
        Dim productName As String
        Dim integrationType As String
        Dim regKey As RegistryKey
        Dim currentDir As String
        Try
            productName = CStr(jsonobj.SelectToken("ProductName"))
            integrationType = CStr(jsonobj.SelectToken("IntegrationType"))
            ' If the key is absent, regKey is Nothing and the GetValue calls below throw, which
            ' ends in the catch block's failure JSON.
            regKey = Registry.CurrentUser.OpenSubKey("Software\Evvevo", True)

            If productName = "RPOS7" Then
                currentDir = regKey.GetValue("RPOS7PATH")
            ElseIf productName = "RPOS6" Or productName = "RPOS6.5" Then
                currentDir = regKey.GetValue("RPOSPATH")
            ElseIf productName = "DE" Or productName = "DE6" Then
                currentDir = regKey.GetValue("DEPATH")
            ElseIf productName = "TRUEPOS" Then
                currentDir = regKey.GetValue("TRUEPOSPATH")
            End If
            If regKey IsNot Nothing Then regKey.Close()
            ' The ini is read before the Select, even for the integration types that are built
            ' directly, but dllClass is used only in Case Else.
            dllClass = readConfiguration.readIniValue(currentDir & "\Binn\PayConnect\dllConfig.ini", integrationType, "DllClass")
            Select Case integrationType
                Case "1008"
                    integrationObj = New PaytmIntegrationClass
                Case "1007"
                    integrationObj = New BenowIntegration.BenowIntegrationClass
                Case "1009"
                    integrationObj = New OngoIntegration.OngoIntegrationClass
                Case "1010"
                    integrationObj = New XVLoyalty.XVLoyaltyIntegration
                Case "1011"
                    integrationObj = New MPesa.MpesaIntegration
                Case "1012"
                    integrationObj = New GeIdeaIntegrationClass
                Case Else
                    ' Late-binds by the ProgID named under key DllClass in the ini section for
                    ' this IntegrationType. An empty or unregistered name raises an error that the
                    ' catch turns into failure JSON.
                    integrationObj = CreateObject(dllClass)

            End Select
            Dim txnType As String = CStr(jsonobj.SelectToken("TxnType"))

            ' Matching ignores case, so "Card" and "CARD" both reach PerformTransaction.
            If (txnType.ToLower() = "card" Or txnType.ToLower() = "wallet" Or txnType.ToLower() = "refund" Or txnType.ToLower() = "refundwoi" Or txnType.ToLower() = "status") Then
                ' integrationObj is typed Object, so these calls resolve at run time, and an
                ' object without the method fails into the catch.
                response = integrationObj.PerformTransaction(jsonIp)

            ElseIf txnType.ToLower() = "mapmydevice" Then
                response = integrationObj.ConfigureDevice(jsonIp)

            ElseIf txnType.ToLower = "init" Then

                response = integrationObj.InitPayConnect(jsonIp)
            ElseIf txnType.ToLower() = "syrira" Then
                Dim TransactionType As Integer = CInt(jsonobj.SelectToken("TxnTypeNo"))
                Dim TransactionMode As Integer = CInt(jsonobj.SelectToken("TxnMode"))
                ' TxnMode is passed before TxnTypeNo, and both go through CInt.
                response = integrationObj.PerformSale(TransactionMode, TransactionType, xml)

            ElseIf txnType.ToLower() = "customer" Then
                response = integrationObj.PerformCustomerTrans(jsonIp)

            Else
                ' This path reports status "failed", while exceptions report "failure".
                response = "{""status"":""failed"",""message"":""Invalid Operation""}"
            End If

        Catch ex As Exception
            ' The error text sits under message.error with a "Payconnect : " prefix, and reason is
            ' left empty.
            response = New JObject(New JProperty("status", "failure"), New JProperty("reason", ""), New JProperty("message", New JObject(New JProperty("error", "Payconnect : " & ex.Message)))).ToString()
        Finally
            integrationObj = Nothing
        End Try
        Return response
    End Function

End Class

Module readConfiguration
    ''' <summary>
    ''' Auto lets the runtime pick the Unicode or ANSI form of the Win32 function.
    ''' </summary>
    Private Declare Auto Function GetPrivateProfileString Lib "kernel32" (
         ByVal lpAppName As String, ByVal lpKeyName As String, ByVal lpDefault As String,
         ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer,
         ByVal lpFileName As String) As Integer

    Function readIniValue(ByVal iniPath As String, ByVal section As String,
          ByVal key As String) As String
        ' Capacity 255 is the most the API may write. A missing file, section or key returns the
        ' "" default, so the result is then empty after trimming.
        Dim sb As New StringBuilder(255)
        sb.Append(Space(255))
        Dim NoOfChars As Integer = sb.Capacity
        GetPrivateProfileString(section, key, "", sb,
            NoOfChars, iniPath)
        ' Left caps the text at the buffer size and Trim strips the space padding.
        Return Trim(Left(sb.ToString(), NoOfChars))
    End Function

End Module
