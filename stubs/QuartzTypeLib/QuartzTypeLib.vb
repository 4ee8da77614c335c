' QuartzTypeLib: stands in for the DirectShow type library (QuartzTypeLib, FilgraphManagerClass
' and IMediaPosition) that getAudioDuration uses for the length of a sound or video file.
' RenderFile reads the length with ffprobe (Debian's ffmpeg); Duration gives it in seconds.
Imports System.Globalization
Imports System.IO

Public Interface IMediaPosition
    ReadOnly Property Duration() As Double
End Interface

Public Class FilgraphManagerClass
    Implements IMediaPosition

    Private mDuration As Double

    ''' <summary>Opens the media file; throws when it cannot be read as media.</summary>
    Public Sub RenderFile(ByVal strFilename As String)
        Dim info As New ProcessStartInfo("/usr/bin/ffprobe")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.RedirectStandardError = True
        info.Arguments = "-v error -show_entries format=duration -of default=noprint_wrappers=1:nokey=1 """ & _
            strFilename.Replace("\"c, Path.DirectorySeparatorChar).Replace("\", "\\").Replace("""", "\""") & """"
        Using ffprobe As Process = Process.Start(info)
            Dim errors As Threading.Tasks.Task(Of String) = ffprobe.StandardError.ReadToEndAsync()
            Dim output As String = ffprobe.StandardOutput.ReadToEnd().Trim()
            ffprobe.WaitForExit()
            If ffprobe.ExitCode <> 0 OrElse Not Double.TryParse(output, NumberStyles.Float, CultureInfo.InvariantCulture, mDuration) Then
                Throw New Runtime.InteropServices.COMException("Cannot render " & strFilename & ": " & errors.Result)
            End If
        End Using
    End Sub

    ''' <summary>Length of the rendered media in seconds.</summary>
    Public ReadOnly Property Duration() As Double Implements IMediaPosition.Duration
        Get
            Return mDuration
        End Get
    End Property

End Class
