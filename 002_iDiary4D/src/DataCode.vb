''' <summary>
''' Encodes strings into a Base64-style text and decodes them back, using the 64-entry character
''' table filled in the constructor in place of the usual alphabet. Base64EnCode turns each
''' character into one byte, or two when Asc reports a negative code, then packs every three bytes
''' into four 6-bit table indices and pads the tail with "=". Base64DeCode maps each symbol back to
''' its index through Base64Value, unpacks four indices into three bytes, and rebuilds characters,
''' joining any byte of 128 or more with the byte after it. Both methods depend on the table that
''' New fills.
''' </summary>
Public Class DataCode
    ''' <summary>
    ''' Index i holds the symbol for the 6-bit value i; only 0 to 63 are filled, so slot 64 stays
    ''' Nothing and neither lookup loop reads it.
    ''' </summary>
    Private CharArray(0 To 64) As String

    Public Sub New()
        CharArray(0) = "T"
        CharArray(1) = "E"
        CharArray(2) = "p"
        CharArray(3) = "i"

        CharArray(4) = "o"
        CharArray(5) = "u"
        CharArray(6) = "4"
        CharArray(7) = "y"

        CharArray(8) = "W"
        CharArray(9) = "Y"
        CharArray(10) = "a"
        CharArray(11) = "s"

        CharArray(12) = "g"
        CharArray(13) = "q"
        CharArray(14) = "w"
        CharArray(15) = "Q"

        CharArray(16) = "z"
        CharArray(17) = "d"
        CharArray(18) = "f"
        CharArray(19) = "h"

        CharArray(20) = "r"
        CharArray(21) = "e"
        CharArray(22) = "2"
        CharArray(23) = "j"

        CharArray(24) = "R"
        CharArray(25) = "l"
        CharArray(26) = "5"
        CharArray(27) = "k"

        CharArray(28) = "6"
        CharArray(29) = "t"
        CharArray(30) = "n"
        CharArray(31) = "3"

        CharArray(32) = "b"
        CharArray(33) = "C"
        CharArray(34) = "v"
        CharArray(35) = "9"

        CharArray(36) = "V"
        CharArray(37) = "B"
        CharArray(38) = "m"
        CharArray(39) = "x"

        CharArray(40) = "N"
        CharArray(41) = "H"
        CharArray(42) = "8"
        CharArray(43) = "J"

        CharArray(44) = "Z"
        CharArray(45) = "X"
        CharArray(46) = "c"
        CharArray(47) = "K"

        CharArray(48) = "L"
        CharArray(49) = "7"
        CharArray(50) = "O"
        CharArray(51) = "+"

        CharArray(52) = "0"
        CharArray(53) = "M"
        CharArray(54) = "U"
        CharArray(55) = "G"

        CharArray(56) = "/"
        CharArray(57) = "F"
        CharArray(58) = "1"
        CharArray(59) = "I"

        CharArray(60) = "D"
        CharArray(61) = "P"
        CharArray(62) = "S"
        CharArray(63) = "A"

    End Sub

    ''' <summary>
    ''' Linear search of the table for a one-character string. A symbol not in the table, including
    ''' the "=" padding and the empty string Mid returns past the end, falls out of the loop and
    ''' returns 0, the Integer default.
    ''' </summary>
    Private Function Base64Value(ByVal str1 As String) As Integer
        Dim i As Integer

        For i = 0 To 63
            If str1 = CharArray(i) Then
                Return i
            End If
        Next
    End Function

    Public Function Base64DeCode(ByVal InputStr As String) As String
        Dim lngCount As Integer
        Dim lngTotalCode As Integer
        Dim strTmp As String
        Dim strMsg() As Byte
        Dim DeBytes() As Byte
        Dim bytDecode() As Byte

        Base64DeCode = ""
        ' strMsg is 1-based, so decoded byte k goes to index k and index 0 stays unused. Input
        ' length is cut down to whole groups of four symbols.
        ReDim strMsg(0 To Int(Len(InputStr) / 4) * 3)
        ReDim DeBytes(0 To 10)
        ReDim bytDecode(0 To 10)

        ' Each group of four indices becomes up to three bytes; e.g. indices 16,20,9,3 give
        ' 16*4+(20 And 48)/16 = 65, (20 And 15)*16+(9 And 60)/4 = 66 and (9 And 3)*64+3 = 67.
        For lngCount = 0 To Int(Len(InputStr) / 4) - 1
            DeBytes(1) = Base64Value(Mid(InputStr, lngCount * 4 + 1, 1))
            DeBytes(2) = Base64Value(Mid(InputStr, lngCount * 4 + 2, 1))
            DeBytes(3) = Base64Value(Mid(InputStr, lngCount * 4 + 3, 1))
            DeBytes(4) = Base64Value(Mid(InputStr, lngCount * 4 + 4, 1))

            bytDecode(1) = DeBytes(1) * 4 + (DeBytes(2) And 48) / 16
            Base64DeCode = Base64DeCode & Chr(bytDecode(1))

            strMsg(lngCount * 3 + 1) = bytDecode(1)

            ' A "=" in the third or fourth place means the group carries fewer bytes, so that byte
            ' is not stored.
            If Mid(InputStr, lngCount * 4 + 3, 1) <> "=" Then
                bytDecode(2) = (DeBytes(2) And 15) * 16 + (DeBytes(3) And 60) / 4
                Base64DeCode = Base64DeCode & Chr(bytDecode(2))
                strMsg(lngCount * 3 + 2) = bytDecode(2)
            End If

            If Mid(InputStr, lngCount * 4 + 4, 1) <> "=" Then
                bytDecode(3) = (DeBytes(3) And 3) * 64 + DeBytes(4)
                Base64DeCode = Base64DeCode & Chr(bytDecode(3))
                strMsg(lngCount * 3 + 3) = bytDecode(3)
            End If
        Next lngCount

        'base64解任意資訊處理****************************************************
        strTmp = ""
        ' Count of real bytes: three per group, less one for each trailing "=". A "==" ending
        ' passes both tests, so 8 symbols ending "==" give 6-2 = 4 bytes.
        lngTotalCode = Int(Len(InputStr) / 4) * 3
        If Right(InputStr, 2) = "==" Then
            lngTotalCode = lngTotalCode - 1
        End If
        If Right(InputStr, 1) = "=" Then
            lngTotalCode = lngTotalCode - 1
        End If

        For lngCount = 1 To lngTotalCode
            ' A byte of 128 or more is taken as the first of a two-byte character, matching the
            ' split done in Base64EnCode; e.g. bytes 176 and 161 form "&HB0A1" = 45217 for Chr. If
            ' the conversion throws, the pair is dropped.
            If strMsg(lngCount) >= 128 Then
                Try
                    strTmp = strTmp & Chr(Val("&H" & Hex(strMsg(lngCount)) & Hex(strMsg(lngCount + 1))))
                Catch ex As Exception

                End Try

                ' Skips the second byte of the pair so it is not also emitted as its own
                ' character.
                lngCount = lngCount + 1
            Else
                strTmp = strTmp & Chr(strMsg(lngCount))
            End If
        Next

        Return strTmp

    End Function

    Public Function Base64EnCode(ByVal InputStr As String) As String
        Dim lngCount As Integer
        Dim lngIndex As Integer
        Dim strFirstChar As Byte
        Dim strSecondChar As Byte
        Dim BtyInput() As Byte
        Dim BtyBuffer() As Byte
        Dim len_inputstr As Integer

        Dim len_base64 As Integer
        len_inputstr = Len(InputStr)

        Base64EnCode = ""
        ReDim BtyBuffer(0 To 10)
        ReDim BtyInput(0 To 10)

        ' First pass sizes the byte buffer: each character whose Asc is negative needs two bytes,
        ' so it adds one to the length.
        For lngCount = 1 To Len(InputStr)
            If Asc(Mid(InputStr, lngCount, 1)) < 0 Then
                len_inputstr = len_inputstr + 1
            End If
        Next

        ' BtyInput is 1-based like strMsg in the decoder, and index 0 is unused.
        ReDim BtyInput(0 To len_inputstr)

        lngIndex = 1
        For lngCount = 1 To Len(InputStr)
            Dim tmpstr As String
            If Asc(Mid(InputStr, lngCount, 1)) < 0 Then
                tmpstr = Mid(InputStr, lngCount, 1)
                ' Splits the 16-bit code into high and low bytes; e.g. Asc -20319 is &HB0A1 in
                ' two's complement, so the high byte is &HB000/256 = 176 and the low byte 161.
                strFirstChar = (Asc(tmpstr) And 65280) / 256
                strSecondChar = Asc(tmpstr) And 255
                BtyInput(lngIndex) = strFirstChar
                lngIndex = lngIndex + 1
                BtyInput(lngIndex) = strSecondChar
            Else
                BtyInput(lngIndex) = Asc(Mid(InputStr, lngCount, 1))
            End If
            lngIndex = lngIndex + 1
        Next

        ' Every full group of three bytes becomes four symbols; e.g. bytes 65,66,67 give (65 And
        ' 252)/4 = 16, (65 And 3)*16+(66 And 240)/16 = 20, (66 And 15)*4+(67 And 192)/64 = 9 and
        ' 67 And 63 = 3, the reverse of the decoder's example.
        For lngCount = 0 To Int(len_inputstr / 3) - 1
            BtyBuffer(1) = BtyInput(lngCount * 3 + 1)
            BtyBuffer(2) = BtyInput(lngCount * 3 + 2)
            BtyBuffer(3) = BtyInput(lngCount * 3 + 3)

            strFirstChar = (BtyBuffer(1) And 252) / 4
            strSecondChar = (BtyBuffer(1) And 3) * 16 + (BtyBuffer(2) And 240) / 16
            Base64EnCode = Base64EnCode & CharArray(strFirstChar) & CharArray(strSecondChar)

            strFirstChar = (BtyBuffer(2) And 15) * 4 + (BtyBuffer(3) And 192) / 64
            strSecondChar = (BtyBuffer(3) And 63)
            Base64EnCode = Base64EnCode & CharArray(strFirstChar) & CharArray(strSecondChar)
        Next lngCount

        ' After the For loop lngCount equals the number of full groups, so lngCount*3+1 is the
        ' first leftover byte. With no full group it is 0.
        len_base64 = len_inputstr Mod 3

        ' One leftover byte gives two symbols, the second holding its low 2 bits shifted up,
        ' followed by "==".
        If len_base64 = 1 Then
            BtyBuffer(1) = BtyInput(lngCount * 3 + 1)
            strFirstChar = (BtyBuffer(1) And 252) / 4
            strSecondChar = (BtyBuffer(1) And 3) * 16 + 0
            Base64EnCode = Base64EnCode & CharArray(strFirstChar) & CharArray(strSecondChar) & "=="
        End If

        ' Two leftover bytes give three symbols and one "=". A remainder of 0 adds no padding, and
        ' empty input returns an empty string.
        If len_base64 = 2 Then
            BtyBuffer(1) = BtyInput(lngCount * 3 + 1)
            BtyBuffer(2) = BtyInput(lngCount * 3 + 2)
            strFirstChar = (BtyBuffer(1) And 252) / 4
            strSecondChar = (BtyBuffer(1) And 3) * 16 + (BtyBuffer(2) And 240) / 16
            Base64EnCode = Base64EnCode & CharArray(strFirstChar) & CharArray(strSecondChar) & CharArray((BtyBuffer(2) And 15) * 4 + 0) & "="
        End If

    End Function

End Class
