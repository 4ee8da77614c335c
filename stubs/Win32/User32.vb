' User32: managed stand-in for the user32.dll function the program calls (DestroyIcon), which
' exists only on Windows. Same name and argument; it frees an icon handle that
' Shell32.SHGetFileInfo made. Such a handle is a GDI+ bitmap (Bitmap.GetHicon), so it is freed
' the way GDI+ frees an image. Imported project-wide, so the callers bind to it unchanged.
Imports System.Runtime.InteropServices

Public Module User32

    <DllImport("gdiplus.dll")>
    Private Function GdipDisposeImage(ByVal image As IntPtr) As Integer
    End Function

    ''' <summary>Frees hIcon and returns True, or returns False when hIcon is no icon handle.</summary>
    Public Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
        Return hIcon <> IntPtr.Zero AndAlso GdipDisposeImage(hIcon) = 0
    End Function

End Module
