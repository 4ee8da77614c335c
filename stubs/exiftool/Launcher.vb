' exiftool.exe / ffmpeg.exe: stand in for the ExifTool and FFmpeg programs that the program runs
' from its own folder with Shell(). This launcher, built under each name, hands its arguments
' on to the Debian program of its own name (/usr/bin/exiftool from libimage-exiftool-perl,
' /usr/bin/ffmpeg) and returns that program's exit code; its output goes to the same console.
' An argument holding a Windows path ("\" between folders) is passed on as the real path.
Imports System.IO

Module Launcher

    Function Main(ByVal args() As String) As Integer
        Dim name As String = Path.GetFileNameWithoutExtension(Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, "/"c))
        Dim info As New ProcessStartInfo("/usr/bin/" & name)
        info.UseShellExecute = False
        For Each arg As String In args
            info.Arguments &= " """ & RealArgument(arg).Replace("\", "\\").Replace("""", "\""") & """"
        Next
        Using program As Process = Process.Start(info)
            program.WaitForExit()
            Return program.ExitCode
        End Using
    End Function

    ' An argument with "\" is taken for a path when, with "/" for "\", the file or its folder
    ' exists.
    Private Function RealArgument(ByVal arg As String) As String
        If arg.IndexOf("\"c) < 0 Then Return arg
        Dim real As String = arg.Replace("\"c, "/"c)
        If File.Exists(real) OrElse Directory.Exists(Path.GetDirectoryName(real)) Then Return real
        Return arg
    End Function

End Module
