Imports System.Reflection

Public Module ModEncrypt
    Public hKey As Long
    Public Const MSGERR_ERROR As Integer = 1

    Public Const KEY_ALL_ACCESS As Integer = &H3F
    Public Const REG_DWORD As Long = &H4

    Public strname As String
    Public cmdvalue, cmdpatch As Object
    Public dbvalue, patchvalue As Integer
    Public Clssublic As Object

    ''' <summary>
    ''' Reverses fnencrypt by subtracting the same key characters. Example with the default key
    ''' "LAMBENT": i=1 uses key position 1 Mod 7 + 1 = 2, "A" (65), so an encrypted char 130 gives
    ''' 65, "A". When the difference is negative, And 255 wraps it, e.g. 10 - 65 = -55 gives 201.
    ''' </summary>
    Public Function fndecript(ByVal strtext As String, Optional ByVal strpwd As String = "lambent") As Object
        Dim i As Integer
        Dim ecripts As String = ""
        Dim c As Integer

        strpwd = UCase(strpwd)

        ' An empty key returns the text unchanged.
        If Len(strpwd) Then
            For i = 1 To Len(strtext)
                c = Asc(Mid(strtext, i, 1))
                ' Key positions start at the second character and wrap, so for a 7-letter key i=7
                ' uses position 1.
                c = c - Asc(Mid(strpwd, i Mod Len(strpwd) + 1, 1))
                ecripts = ecripts & ChrW(c And 255)
            Next
        Else
            ecripts = strtext
        End If
        fndecript = ecripts
    End Function
    ''' <summary>
    ''' Shifts each character code up by the matching uppercased key character and keeps the low 8
    ''' bits. An empty key is replaced by "lambent" first, so the result is never the plain text
    ''' unless the input text is empty.
    ''' </summary>
    Public Function fnencrypt(ByVal strtext As String, ByVal strpwd As String) As Object
        Dim i As Integer
        Dim encripts As String = ""
        Dim c As Integer
        If Len(strpwd) = 0 Then strpwd = "lambent"

        strpwd = UCase(strpwd)

        If Len(strpwd) Then
            For i = 1 To Len(strtext)
                c = Asc(Mid(strtext, i, 1))
                c = c + Asc(Mid(strpwd, i Mod Len(strpwd) + 1, 1))
                encripts = encripts & Chr(c And 255).ToString
            Next
        Else
            encripts = strtext
        End If
        fnencrypt = encripts
    End Function

End Module


Public Module errorHandler_classLib

    ''' <summary>
    ''' Appends a timestamped entry to logs\&lt;assembly name&gt;_log.txt under the application base
    ''' directory, creating the folder when needed. With isError set, the entry also names the form
    ''' and method, and showAlert.exe is started if it exists. Any failure here ends in a message
    ''' box holding the error and the original message.
    ''' </summary>
    Public Sub WriteErrorLog(ByVal Msg As String, Optional ByVal isError As Boolean = False, Optional ByVal Formname As String = "", Optional ByVal methodname As String = "", Optional ByVal stoprun As Boolean = False)
        Dim appname As String
        Dim FILE_NAME As String
        Dim fi As System.IO.FileInfo
        Try
            appname = Assembly.GetExecutingAssembly.GetName.Name
            FILE_NAME = AppDomain.CurrentDomain.BaseDirectory & "\logs\" & appname & "_log.txt"
            fi = New System.IO.FileInfo(FILE_NAME)
            fi.Directory.Create()
            Using objTextFile As New System.IO.StreamWriter(System.IO.File.Open(FILE_NAME, IO.FileMode.Append, IO.FileAccess.Write))
                Dim text As New Text.StringBuilder
                text.AppendLine("Date : " & My.Computer.Clock.LocalTime.ToString())
                If (isError = True) Then text.AppendLine("Form/Module :" & Formname & vbCrLf & "Procedure/Function : " & methodname)
                text.AppendLine(Msg)
                text.AppendLine("*********************************************************")
                text.AppendLine()
                objTextFile.WriteLine(text.ToString)
            End Using

            If (isError = True) Then
                If System.IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory & "\showAlert.exe") Then
                    ' Double quotes in the message become single quotes, so the whole message
                    ' reaches showAlert.exe as one quoted argument.
                    Msg = Chr(34) & Replace(Msg, Chr(34), "'") & Chr(34)
                    appname = Chr(34) & appname & Chr(34)
                    Shell(Chr(34) & AppDomain.CurrentDomain.BaseDirectory & "\showAlert.exe" & Chr(34) & " " & Msg & " " & appname & " 1 1")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & Msg)
        Finally
        End Try
    End Sub
End Module
