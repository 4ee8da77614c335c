' ShellFile and ShellThumbnail: stand in for the Windows API Code Pack shell library
' (Microsoft.WindowsAPICodePack.Shell), whose ShellFile.FromFilePath(...).Thumbnail.MediumBitmap
' gives the shell's thumbnail of a file. Here the thumbnail is made from the file itself: a
' picture scaled with System.Drawing, or the first video frame decoded by Debian's ffmpeg.
Imports System.Drawing
Imports System.IO

Public Class ShellFile
    Implements IDisposable

    Private ReadOnly mPath As String

    Private Sub New(ByVal path As String)
        mPath = path
    End Sub

    ''' <summary>The file at path; throws when there is none.</summary>
    Public Shared Function FromFilePath(ByVal path As String) As ShellFile
        Dim real As String = path.Replace("\"c, IO.Path.DirectorySeparatorChar)
        If Not File.Exists(real) Then Throw New FileNotFoundException("File not found", path)
        Return New ShellFile(real)
    End Function

    Public ReadOnly Property Thumbnail() As ShellThumbnail
        Get
            Return New ShellThumbnail(mPath)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class

Public Class ShellThumbnail

    ' The shell's medium thumbnails fit in 96 x 96 pixels.
    Private Const MediumSize As Integer = 96

    Private ReadOnly mPath As String

    Friend Sub New(ByVal path As String)
        mPath = path
    End Sub

    ''' <summary>The thumbnail, fitted into 96 x 96; throws when the file has no picture.</summary>
    Public ReadOnly Property MediumBitmap() As Bitmap
        Get
            Using picture As Image = ReadPicture()
                Dim scale As Double = Math.Min(MediumSize / picture.Width, MediumSize / picture.Height)
                Dim result As New Bitmap(Math.Max(1, CInt(picture.Width * scale)), Math.Max(1, CInt(picture.Height * scale)))
                Using g As Graphics = Graphics.FromImage(result)
                    g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    g.DrawImage(picture, 0, 0, result.Width, result.Height)
                End Using
                Return result
            End Using
        End Get
    End Property

    ' A picture System.Drawing can read, or else the first frame ffmpeg decodes from the file.
    Private Function ReadPicture() As Image
        Try
            Return Image.FromStream(New MemoryStream(File.ReadAllBytes(mPath)))
        Catch ex As ArgumentException
        End Try
        Dim info As New ProcessStartInfo("/usr/bin/ffmpeg")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.Arguments = "-v error -i """ & mPath.Replace("\", "\\").Replace("""", "\""") & """ -frames:v 1 -f image2pipe -vcodec png -"
        Dim frame As New MemoryStream
        Using ffmpeg As Process = Process.Start(info)
            ffmpeg.StandardOutput.BaseStream.CopyTo(frame)
            ffmpeg.WaitForExit()
        End Using
        If frame.Length = 0 Then Throw New InvalidOperationException("No thumbnail for " & mPath)
        frame.Position = 0
        Return Image.FromStream(frame)
    End Function

End Class
