#Region "BARCODE FONT 128"
Module ModBCWFont

    Public Const BarcodeFontName As String = "BCW_Code128"

    ''' <summary>
    ''' Returns six bar and space glyphs for one symbol value; the table holds six width digits per
    ''' value, so ascVal 2 reads characters 13 to 18.
    ''' </summary>
    Private Function C128ToBars(ByVal ascVal As Integer) As String

        Dim tstr As String = ""
        Dim i As Long

        Dim c128Table As String = "2122222221222222211212231213221312221222131223121322122212132213122312121122321221321222311132221231221232212232112211322212312132122231123121313112223211223212213122123221123222112121232123212321211113231311231313211123131321131323112113132311132313111121331123311321311131231133211331213131212113312311312131132133112131313111233113213311213121133123113321113141112214114311111112241114221211241214211411221412211122141124121221141224111421121422112412112211144131112411121341111112421211421212411142121241121242114112124211124212112121412141214121211111431113411311411141131143114111134113111131411141313111414111312114122112142112322331112"

        ' Odd positions emit Chr(180) to Chr(183) and even positions Chr(184) to Chr(187) for
        ' widths 1 to 4; any other digit adds nothing.
        For i = 1 To 6
            Select Case (i Mod 2)
                Case 0
                    ' Dark
                    Select Case Mid(c128Table, 6 * ascVal + i, 1)
                        Case "1" : tstr = tstr & Chr(184)
                        Case "2" : tstr = tstr & Chr(185)
                        Case "3" : tstr = tstr & Chr(186)
                        Case "4" : tstr = tstr & Chr(187)
                    End Select
                Case Else
                    ' Light
                    Select Case Mid(c128Table, 6 * ascVal + i, 1)
                        Case "1" : tstr = tstr & Chr(180)
                        Case "2" : tstr = tstr & Chr(181)
                        Case "3" : tstr = tstr & Chr(182)
                        Case "4" : tstr = tstr & Chr(183)
                    End Select
            End Select
        Next

        C128ToBars = tstr

    End Function

    ''' <summary>
    ''' Returns "" for empty input, for any character outside codes 0 to 95, and on any exception.
    ''' </summary>
    Public Function BCW_Code128A(ByVal InputString As String) As String
        Dim ValCount As Integer
        Dim i As Integer
        Dim X As Integer
        Dim ValuesToEncode As String
        Dim CheckSum As Integer
        Dim Result As Integer

        Try
            If Len(InputString) = 0 Then
                BCW_Code128A = ""
                Exit Function
            Else
                ValCount = 0
                ' The sum starts at 103 and adds each mapped value times its 1-based position; "A"
                ' maps to 33, giving 136 Mod 103 = 33.
                CheckSum = 103
                ValuesToEncode = InputString

                For i = 1 To Len(ValuesToEncode)
                    X = Asc(Mid(ValuesToEncode, i, 1))
                    ' Codes 32 to 95 map to 0 to 63 and control codes 0 to 31 to 64 to 95; only
                    ' the checksum uses these values, the text itself is emitted unchanged.
                    If X >= 32 And X <= 95 Then
                        X = X - 32
                    ElseIf X >= 0 And X <= 31 Then
                        X = X + 64
                    Else
                        BCW_Code128A = ""
                        Exit Function
                    End If
                    ' Checksum senter and append
                    CheckSum = CheckSum + X * i
                Next
                Result = CheckSum Mod 103
                If Result = 0 Then
                    ValCount = 232     ' Start Code
                ElseIf Result >= 1 And Result <= 94 Then
                    ValCount = Result + 32
                ElseIf Result >= 95 And Result <= 99 Then
                    ValCount = Result + 132
                ElseIf Result >= 100 And Result <= 103 Then
                    ValCount = Result + 100
                End If

                ' Replace spaces with Chr(232)
                ValuesToEncode = Replace(ValuesToEncode, " ", Chr(232))

                ' Output is the start glyph, the data, the checksum bars from C128ToBars, then
                ' Chr(206); Chr(203) marks set A.
                BCW_Code128A = Chr(203) & ValuesToEncode & C128ToBars(Result) & Chr(206)
            End If
            Exit Function
        Catch ex As Exception
            BCW_Code128A = ""
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Same layout as set A with start glyph Chr(204); only codes 32 to 127 are accepted, anything
    ''' else returns "".
    ''' </summary>
    Public Function BCW_Code128B(ByVal InputString As String) As String
        Dim ValCount As Integer 'Used to create valuecount string
        Dim i As Integer 'Looping counter
        Dim X As Integer 'Letter/number cycle counter
        Dim ValuesToEncode As String
        Dim CheckSum As Integer 'Used to count the checksum value
        Dim Result As Integer 'Used to work out Modulas

        ' Return if String is empty
        Try
            If Len(InputString) = 0 Then
                BCW_Code128B = ""
                Exit Function
            Else
                ' Set up some values
                ValCount = 0
                ' Starts at 104; "AB" gives 104 + 33*1 + 34*2 = 205, and 205 Mod 103 = 102.
                CheckSum = 104
                ValuesToEncode = InputString

                ' Work out the checksum and VALCHR positions
                For i = 1 To Len(ValuesToEncode)
                    ' Get the value of the letter/number
                    X = Asc(Mid(ValuesToEncode, i, 1))

                    'Work out the "real" values required for Code 128 set B
                    If X >= 32 And X <= 127 Then
                        X = X - 32
                    Else
                        BCW_Code128B = ""
                        Exit Function
                    End If
                    ' Checksum senter and append
                    CheckSum = CheckSum + X * i
                Next
                Result = CheckSum Mod 103
                If Result = 0 Then
                    ValCount = 232 ' Start Code
                ElseIf Result >= 1 And Result <= 94 Then
                    ValCount = Result + 32
                ElseIf Result >= 95 And Result <= 99 Then
                    ValCount = Result + 132
                ElseIf Result >= 100 And Result <= 103 Then
                    ValCount = Result + 100
                End If

                ' Replace spaces with Chr(232)
                ValuesToEncode = Replace(ValuesToEncode, " ", Chr(232))

                BCW_Code128B = Chr(204) & ValuesToEncode & C128ToBars(Result) & Chr(206)
            End If
            Exit Function
        Catch ex As Exception
            BCW_Code128B = ""
            Exit Function
        End Try

    End Function

    Public Function BCW_Code128C(ByVal InputString As String) As String
        Dim ValCount As Integer
        Dim CheckSum As Integer
        Dim Result As Integer
        Dim sTempChar As String
        ' temporarily used to store data to string value
        Dim nTempChar As Integer
        ' temporarily used to store data for checksumming
        Dim nMultiplier As Integer
        Dim sResult As String
        Dim i As Integer

        sResult = ""

        ' Return if String is empty or length doesn't equal an even number
        Try
            If Len(InputString) = 0 Then
                BCW_Code128C = ""
                Exit Function
            End If
            ' An odd length gets a leading zero so the digits pair up, e.g. "123" becomes "0123".
            If Len(InputString) Mod 2 <> 0 Then
                InputString = "0" & InputString
            End If

            ' Cycle through string and determine check value
            ' Get the reminder of the checkvalue by module 103
            ' Based on this to look up the character value
            i = 1
            nMultiplier = 1
            ' Weights count pairs, not characters; "0123" gives 105 + 1*1 + 23*2 = 152, and 152
            ' Mod 103 = 49.
            CheckSum = 105
            While i < Len(InputString)
                sTempChar = Mid(InputString, i, 2)
                ' A pair that is not numeric makes CInt throw, which jumps to the Catch below.
                nTempChar = CInt(sTempChar)
                CheckSum = CheckSum + (nTempChar * nMultiplier)
                ' Each pair value 0 to 99 becomes one glyph: 0 becomes Chr(232), 1 to 94 are
                ' shifted by 32, and 95 to 99 by 132.
                If nTempChar = 0 Then
                    ValCount = 232
                ElseIf nTempChar >= 1 And nTempChar <= 94 Then
                    ValCount = nTempChar + 32
                ElseIf nTempChar >= 95 And nTempChar <= 99 Then
                    ValCount = nTempChar + 132
                ElseIf nTempChar >= 100 And nTempChar <= 103 Then
                    ValCount = nTempChar + 100
                End If
                sResult = sResult & Chr(ValCount)
                nMultiplier = nMultiplier + 1
                i = i + 2
            End While
            Result = CheckSum Mod 103

            If Result = 0 Then
                ValCount = 232 ' Start Code
            ElseIf Result >= 1 And Result <= 94 Then
                ValCount = Result + 32
            ElseIf Result >= 95 And Result <= 99 Then
                ValCount = Result + 132
            ElseIf Result >= 100 And Result <= 103 Then
                ValCount = Result + 100
            End If

            ' Converting the value into Bars and return the value
            sResult = Chr(205) & sResult & C128ToBars(Result) & Chr(206)
        Catch ex As Exception
            sResult = "" ' a pair that is not numeric: no barcode, rather than one without its start, check and stop
        End Try
        BCW_Code128C = sResult

    End Function

    ' get options and load corresponding function
    Public Function BarCodeFontEncode(ByRef InputString As String, ByRef Encode As String, ByRef FontVersion As Integer, ByRef HumanRead As Boolean) As String()

        Dim tcResult(1) As String

        Try

            ' Check for the encode type for class A to C
            If InStr(UCase(Encode), "A") > 0 Then
                tcResult(0) = BCW_Code128A(InputString)
            ElseIf InStr(UCase(Encode), "B") > 0 Then
                tcResult(0) = BCW_Code128B(InputString)
            ElseIf InStr(UCase(Encode), "C") > 0 Then
                tcResult(0) = BCW_Code128C(InputString)
            End If

            ' Define bar code font version, default Version 1
            If FontVersion = 0 Then FontVersion = 1

            ' Define if font name to be easy readable or not
            If HumanRead Then
                ' Encode is appended as passed, not upper-cased; "B" with version 1 gives
                ' "BCW_Code128B_1".
                tcResult(1) = BarcodeFontName & Encode & "_" & FontVersion
            Else
                tcResult(1) = "BCW_Code128_" & FontVersion
            End If

            BarCodeFontEncode = tcResult
        Catch ex As Exception
            ' Any exception returns both elements as "".
            tcResult(0) = ""
            tcResult(1) = ""
            BarCodeFontEncode = tcResult
        End Try

    End Function

End Module
#End Region
