' ThumbnailCreator: stands in for the vbAccelerator shell thumbnail class
' (iDiary4D.vbAccelerator.Components.Shell.ThumbnailCreator) that addThumbNail uses. GetThumbNail
' gives the same thumbnail as the shell library stand-in (stubs/Microsoft.WindowsAPICodePack.Shell).
Imports System.Drawing
Imports Microsoft.WindowsAPICodePack.Shell

Public Class ThumbnailCreator

    ''' <summary>The thumbnail of the file; throws when the file has no picture.</summary>
    Public Function GetThumbNail(ByVal file As String) As Image
        Using shellItem As ShellFile = ShellFile.FromFilePath(file)
            Return shellItem.Thumbnail.MediumBitmap
        End Using
    End Function

End Class
