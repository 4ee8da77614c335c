' autoupdater.exe: installs a downloaded update. The program starts it from its update folder as
' it closes for an update (frm_main FormClosing), where frm_Download saved the package as
' <name>.zip. Once the program has ended, each package is unpacked over the program's folder and
' removed, and the program is started again.
Imports System.IO
Imports System.IO.Compression

Module AutoUpdater

    Sub Main()
        ' Under Mono the path may hold the "\" of the program's own path to this file.
        Dim updateDir As String = Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, "/"c))
        Dim programDir As String = Path.GetDirectoryName(updateDir)
        For Each program As Process In Process.GetProcessesByName("iDiary4D")
            program.WaitForExit()
        Next
        For Each package As String In Directory.GetFiles(updateDir, "*.zip")
            Using archive As ZipArchive = ZipFile.OpenRead(package)
                For Each entry As ZipArchiveEntry In archive.Entries
                    Dim target As String = Path.Combine(programDir, entry.FullName)
                    Directory.CreateDirectory(Path.GetDirectoryName(target))
                    If entry.Name <> "" Then entry.ExtractToFile(target, True)
                Next
            End Using
            File.Delete(package)
        Next
        Process.Start(Path.Combine(programDir, "iDiary4D.exe"))
    End Sub

End Module
