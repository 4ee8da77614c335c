' Shell32: managed stand-in for the shell32.dll function the program declared (SHGetFileInfo),
' which exists only on Windows. Same name and arguments; it fills in the icon of the file the
' way the Windows function does for SHGFI_ICON. Imported project-wide, so the callers bind to
' it unchanged.
Imports System.Drawing

Public Module Shell32

    Private Const SHGFI_ICON As Integer = &H100
    Private Const SHGFI_SMALLICON As Integer = &H1

    ''' <summary>
    ''' With SHGFI_ICON in uFlags, sets psfi.hIcon (psfi is the caller's SHFILEINFO) to a new icon
    ''' handle of the file's associated icon, 32x32 or 16x16 with SHGFI_SMALLICON, and returns
    ''' nonzero; a folder gets the stock icon. Returns 0 when the file or folder is not found or
    ''' SHGFI_ICON is not asked for.
    ''' </summary>
    Public Function SHGetFileInfo(Of T As Structure)(ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As T, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
        Dim isFolder As Boolean = IO.Directory.Exists(RealPath(pszPath))
        If (uFlags And SHGFI_ICON) = 0 OrElse Not (isFolder OrElse IO.File.Exists(RealPath(pszPath))) Then Return IntPtr.Zero
        Dim size As Integer = If((uFlags And SHGFI_SMALLICON) <> 0, 16, 32)
        ' A ValueType variable holds one boxed copy that SetValue changes in place.
        Dim info As ValueType = psfi
        Using fileIcon As Icon = If(isFolder, New Icon(SystemIcons.WinLogo, size, size), Icon.ExtractAssociatedIcon(RealPath(pszPath))), picture As New Bitmap(fileIcon.ToBitmap(), size, size)
            info.GetType().GetField("hIcon").SetValue(info, picture.GetHicon())
        End Using
        psfi = DirectCast(info, T)
        Return New IntPtr(1)
    End Function

End Module
