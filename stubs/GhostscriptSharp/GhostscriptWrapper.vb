' GhostscriptWrapper: stands in for the GhostscriptSharp wrapper of the Ghostscript library
' (GhostscriptSharp.GhostscriptWrapper) that makes the PDF previews. GeneratePageThumb renders
' one page of a PDF into a JPEG file with Debian's Ghostscript (/usr/bin/gs).
Imports System.IO

Public Class GhostscriptWrapper

    ''' <summary>
    ''' Renders page of inputPath to the JPEG file outputPath at dpiX by dpiY dots per inch.
    ''' Throws when Ghostscript cannot render it.
    ''' </summary>
    Public Shared Sub GeneratePageThumb(ByVal inputPath As String, ByVal outputPath As String, ByVal page As Integer, ByVal dpiX As Integer, ByVal dpiY As Integer)
        Dim info As New ProcessStartInfo("/usr/bin/gs")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        info.Arguments = "-q -dSAFER -dBATCH -dNOPAUSE -sDEVICE=jpeg -dFirstPage=" & page & " -dLastPage=" & page & _
            " -r" & dpiX & "x" & dpiY & " " & Quote("-sOutputFile=" & RealPath(outputPath)) & " " & Quote(RealPath(inputPath))
        Using gs As Process = Process.Start(info)
            Dim message As String = gs.StandardOutput.ReadToEnd()
            gs.WaitForExit()
            If gs.ExitCode <> 0 Then Throw New IOException("Ghostscript could not render " & inputPath & ": " & message)
        End Using
    End Sub

    ' Paths built with "\" are real paths once "\" is the folder separator of this system.
    Private Shared Function RealPath(ByVal p As String) As String
        Return p.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    Private Shared Function Quote(ByVal arg As String) As String
        Return """" & arg.Replace("\", "\\").Replace("""", "\""") & """"
    End Function

End Class
