' Kernel32: managed stand-ins for the kernel32.dll functions the program declared
' (GetPrivateProfileString, WritePrivateProfileString, CopyFileEx), which exist only on Windows.
' Same names and arguments; each does what the Windows function does. Imported project-wide,
' so the callers bind to them unchanged.
Imports System.IO
Imports System.Text

Public Module Kernel32

    ' The program used the ANSI functions, so its INI files are in the Big5 code page (950).
    Private ReadOnly IniEncoding As Encoding = Encoding.GetEncoding(950)

    Private Const CALLBACK_CHUNK_FINISHED As Integer = 0
    Private Const CALLBACK_STREAM_SWITCH As Integer = 1
    Private Const PROGRESS_CONTINUE As Integer = 0
    Private Const PROGRESS_CANCEL As Integer = 1
    Private Const PROGRESS_STOP As Integer = 2
    Private Const PROGRESS_QUIET As Integer = 3
    Private Const COPY_FILE_FAIL_IF_EXISTS As Integer = 1

    ' Paths built with "\" are real paths once "\" is the folder separator of this system.
    Friend Function RealPath(ByVal path As String) As String
        Return path.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    Private Function ReadIni(ByVal fileName As String) As List(Of String)
        If File.Exists(RealPath(fileName)) Then Return New List(Of String)(File.ReadAllLines(RealPath(fileName), IniEncoding))
        Return New List(Of String)
    End Function

    ' Index of the line "[section]", or -1.
    Private Function FindSection(ByVal lines As List(Of String), ByVal section As String) As Integer
        For i As Integer = 0 To lines.Count - 1
            If String.Compare(lines(i).Trim(), "[" & section & "]", True) = 0 Then Return i
        Next
        Return -1
    End Function

    ' Index of the line "key=value" inside the section that starts at line s, or -1.
    Private Function FindKey(ByVal lines As List(Of String), ByVal s As Integer, ByVal key As String) As Integer
        If s < 0 Then Return -1
        For i As Integer = s + 1 To lines.Count - 1
            If lines(i).TrimStart().StartsWith("[") Then Exit For
            Dim eq As Integer = lines(i).IndexOf("="c)
            If eq >= 0 AndAlso String.Compare(lines(i).Substring(0, eq).Trim(), key.Trim(), True) = 0 Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Copies the value of the key (or lpDefault when there is none) into the start of
    ''' lpReturnedString, followed by Chr(0), at most nSize - 1 characters, and returns the
    ''' number of characters copied.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim lines As List(Of String) = ReadIni(lpFileName)
        Dim k As Integer = FindKey(lines, FindSection(lines, lpApplicationName), lpKeyName)
        Dim value As String
        If k >= 0 Then
            value = lines(k).Substring(lines(k).IndexOf("="c) + 1).Trim()
            ' A value enclosed in quotation marks is returned without them.
            If value.Length >= 2 AndAlso (value.StartsWith("""") OrElse value.StartsWith("'")) AndAlso value.EndsWith(value.Substring(0, 1)) Then value = value.Substring(1, value.Length - 2)
        Else
            value = If(lpDefault, "").TrimEnd()
        End If
        If value.Length > nSize - 1 Then value = value.Substring(0, Math.Max(nSize - 1, 0))
        If lpReturnedString.Length > value.Length + 1 Then
            lpReturnedString = value & Chr(0) & lpReturnedString.Substring(value.Length + 1)
        Else
            lpReturnedString = value & Chr(0)
        End If
        Return value.Length
    End Function

    ''' <summary>
    ''' Writes key=lpString into the section, adding the section and the key when missing;
    ''' lpString Nothing removes the key, lpKeyName Nothing the whole section. Returns 0 when the
    ''' file cannot be written.
    ''' </summary>
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        Try
            Dim lines As List(Of String) = ReadIni(lpFileName)
            Dim s As Integer = FindSection(lines, lpApplicationName)
            Dim k As Integer = If(lpKeyName Is Nothing, -1, FindKey(lines, s, lpKeyName))
            If lpKeyName Is Nothing Then
                ' The section line goes, then its lines up to the next section.
                Do While s >= 0 AndAlso s < lines.Count AndAlso (k < 0 OrElse Not lines(s).TrimStart().StartsWith("["))
                    lines.RemoveAt(s)
                    k = 0
                Loop
            ElseIf lpString Is Nothing Then
                If k >= 0 Then lines.RemoveAt(k)
            ElseIf k >= 0 Then
                lines(k) = lpKeyName & "=" & lpString
            Else
                If s < 0 Then
                    lines.Add("[" & lpApplicationName & "]")
                    s = lines.Count - 1
                End If
                ' A new key goes after the last entry of its section.
                Dim e As Integer = s + 1
                Do While e < lines.Count AndAlso Not lines(e).TrimStart().StartsWith("[")
                    e += 1
                Loop
                Do While e > s + 1 AndAlso lines(e - 1).Trim() = ""
                    e -= 1
                Loop
                lines.Insert(e, lpKeyName & "=" & lpString)
            End If
            File.WriteAllText(RealPath(lpFileName), String.Join(vbCrLf, lines.ToArray()) & vbCrLf, IniEncoding)
            Return 1
        Catch ex As IOException
            Return 0
        Catch ex As UnauthorizedAccessException
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Copies a file, calling lpProgressRoutine (a CopyProgressRoutine delegate) at the start and
    ''' after each chunk. The routine's answer continues (0), cancels and deletes the copy (1),
    ''' stops (2) or continues without further calls (3). With COPY_FILE_FAIL_IF_EXISTS an
    ''' existing target is kept. The copy keeps the source's attributes and last write time.
    ''' Returns nonzero when the whole file was copied, 0 otherwise.
    ''' </summary>
    Public Function CopyFileEx(ByVal lpExistingFileName As String, ByVal lpNewFileName As String, ByVal lpProgressRoutine As [Delegate], ByVal lpData As Integer, ByVal lpBool As Integer, ByVal dwCopyFlags As Integer) As Integer
        Dim source As String = RealPath(lpExistingFileName)
        Dim target As String = RealPath(lpNewFileName)
        Dim routine As Object = lpProgressRoutine
        Dim answer As Integer = PROGRESS_CONTINUE
        Try
            If (dwCopyFlags And COPY_FILE_FAIL_IF_EXISTS) <> 0 AndAlso File.Exists(target) Then Return 0
            Using input As New FileStream(source, FileMode.Open, FileAccess.Read, FileShare.Read), output As New FileStream(target, FileMode.Create, FileAccess.Write)
                Dim total As Long = input.Length
                Dim done As Long = 0
                Dim buffer(1048575) As Byte
                If routine IsNot Nothing Then answer = routine.Invoke(total, 0L, total, 0L, 1, CALLBACK_STREAM_SWITCH, 0, 0, lpData)
                Do While answer = PROGRESS_CONTINUE OrElse answer = PROGRESS_QUIET
                    Dim n As Integer = input.Read(buffer, 0, buffer.Length)
                    If n = 0 Then Exit Do
                    output.Write(buffer, 0, n)
                    done += n
                    If routine IsNot Nothing AndAlso answer <> PROGRESS_QUIET Then answer = routine.Invoke(total, done, total, done, 1, CALLBACK_CHUNK_FINISHED, 0, 0, lpData)
                Loop
            End Using
            If answer = PROGRESS_CANCEL Then
                File.Delete(target)
                Return 0
            ElseIf answer = PROGRESS_STOP Then
                Return 0
            End If
            File.SetLastWriteTime(target, File.GetLastWriteTime(source))
            File.SetAttributes(target, File.GetAttributes(source))
            Return 1
        Catch ex As IOException
            Return 0
        Catch ex As UnauthorizedAccessException
            Return 0
        End Try
    End Function

End Module
