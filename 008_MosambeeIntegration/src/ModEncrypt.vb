Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports System.Security.AccessControl
Module ModEncrypt
    ''' <summary>
    ''' Win32 registry access mask granting full access to a key.
    ''' </summary>
    Public hKey As Long
    Public Const MSGERR_ERROR = 1
    Public Const KEY_ALL_ACCESS = &H3F
    ''' <summary>
    ''' Win32 registry value type code for a 32-bit number.
    ''' </summary>
    Public Const REG_DWORD As Long = 4


    Public strname As String
    Public cmdvalue
    Public cmdpatch
    Public dbvalue As Integer
    Public patchvalue As Integer

    Public Clssublic

    ''' <summary>
    ''' Reverses fnencrypt by subtracting the uppercased key's character codes. An empty key returns
    ''' the text unchanged.
    ''' </summary>
    Public Function fndecript(ByVal strtext As String, Optional ByVal strpwd As String = "lambent")
        Dim lchar As Integer
        Dim ptext As Integer
        Dim kchar As Integer
        Dim strout As String
        strout = ""
        strpwd = UCase(strpwd)
        If Len(strpwd) Then
            For lchar = 1 To Len(strtext)
                kchar = Asc(Mid(strtext, lchar, 1))
                ' The key index is (position Mod key length) + 1, so the key is used from its
                ' second character onward. With key "AB", position 1 uses 'B' and position 2 uses
                ' 'A'. A negative difference wraps through And 255: 10 - 66 = -56, and -56 And 255
                ' = 200.
                kchar = kchar - Asc(Mid(strpwd, ((lchar) Mod Len(strpwd)) + 1, 1))
                strout = strout & ChrW(kchar And 255)
            Next lchar
        Else
            strout = strtext
        End If
        fndecript = strout
    End Function
    ''' <summary>
    ''' Adds the uppercased key's character codes to each character, cycling the key the same way as
    ''' fndecript. An empty key falls back to the built-in default, so the result decrypts with
    ''' fndecript's default.
    ''' </summary>
    Public Function fnencrypt(ByVal strtext As String, ByVal strpwd As String)
        Dim lchar As Integer
        Dim ptext As Integer
        Dim kchar As Integer
        Dim strout As String
        strout = ""

        If Len(strpwd) = 0 Then
            strpwd = "lambent"
        End If
        strpwd = UCase(strpwd)
        If Len(strpwd) Then
            For lchar = 1 To Len(strtext)
                kchar = Asc(Mid(strtext, lchar, 1))
                kchar = kchar + Asc(Mid(strpwd, ((lchar) Mod Len(strpwd)) + 1, 1))
                ' The sum is masked to 0..255. With key "AB", 'a' (97) + 'B' (66) = 163, and 163
                ' is kept as is.
                strout = strout & Chr(kchar And 255).ToString
            Next lchar
        Else
            strout = strtext
        End If
        fnencrypt = strout
    End Function
End Module
