' Helpers that turn a "(GMT±hh:mm)" label or the current zone into an hour offset, and pick the
' next zero-padded file number.
Imports System.Data.SQLite
Imports System.Security.Cryptography
Imports System.Web.HttpUtility
Imports System.Drawing.Printing

Partial Module Module1
    'Common
    Function getTimeZoneHour(ByVal timezone) As Double
        Dim index_bracket As Integer
        Dim index_bracket2 As Integer
        Dim index_colon As Integer
        Dim tzString As String
        Dim hour As Double
        Dim minute As Double

        index_bracket = InStr(timezone, "(GMT", CompareMethod.Binary)
        index_bracket2 = InStr(timezone, ")", CompareMethod.Binary)
        ' Takes the text between "(GMT" and ")", so "(GMT+05:30) X" yields "+05:30", and the
        ' result is 5 + 30/60 = 5.5.
        tzString = Mid(timezone, index_bracket + 4, index_bracket2 - index_bracket - 4)

        index_colon = InStr(tzString, ":", CompareMethod.Binary)
        If index_colon = 0 Then
            Return 0
        End If

        hour = Mid(tzString, 2, 2)
        minute = Mid(tzString, index_colon + 1, 2) / 60
        hour = hour + minute

        ' Any first character other than "+" makes the result negative.
        Dim sign As String = Mid(tzString, 1, 1)
        If sign = "+" Then
            Return hour
        Else
            Return -hour
        End If
    End Function
    Function getTimeZoneHour2() As Double
        Dim tzInfo As TimeZoneInformation = TimeZoneInformation.CurrentTimeZone
        Dim offset As Double

        offset = tzInfo.Bias
        ' Divides Bias by 60, so a Bias of 540 gives 9.
        Return offset / 60
    End Function
    Function GetFileNo(filepath As String) As String
        Dim fileNo As Integer

        Dim fn As String = Dir(filepath)
        Do While fn <> ""
            fileNo += 1
            fn = Dir()
        Loop

        ' Because & binds after +, the count plus one is padded as a whole, so three matching
        ' files yield "00004".
        Return Right("0000" & fileNo + 1, 5)
    End Function

End Module
