' Finds the second JPEG start-of-image marker (FF D8) in a JPEG file and the first end-of-image
' marker (FF D9) after it, then records both byte positions in an INI file beside the image.
' WriteJpgThumb reads the file in 32-byte blocks through the VB runtime's numbered-file functions
' on file number 1. It carries the last byte of each block into the next test, so a marker split
' across two blocks is still caught. The first FF D8 is passed over, the next one gives the start,
' and the first FF D9 from the following block on gives the end. The positions go to plrs.ini as
' scount and ecount, keyed by the image's file name, and the image is then made read-only, while
' errors go to collectErr with a tag naming where they were raised.
Imports iDiary4D.Module1
Imports iDiary4D.Form1
Imports iDiary4D.DiaryForm
Imports iDiary4D.IniForm
Imports iDiary4D.CalendarForm
Imports iDiary4D.CIDSelect
Imports iDiary4D.Calendar
Imports iDiary4D.GalleryForm
Imports iDiary4D.MediaForm
Imports iDiary4D.ExploreForm
Imports iDiary4D.ItinerariesForm
Imports iDiary4D.ControlPanelForm
Imports iDiary4D.MessageForm
Imports iDiary4D.LoginForm
Imports iDiary4D.NewRepoForm
Imports iDiary4D.FullScreen
Imports iDiary4D.BATweet
Imports iDiary4D.NewPlaceForm
Imports iDiary4D.ImportFromPiWiForm
Imports iDiary4D.KeyBRD
Imports iDiary4D.MultiEntriesForm
Imports iDiary4D.GPStamps
Imports iDiary4D.TrackForm
Imports iDiary4D.MultiEntriesDairoForm
Imports iDiary4D.SimpleEditorForm
Imports iDiary4D.DecorForm
Imports System.Drawing.Imaging
Imports ICSharpCode.SharpZipLib.Tar
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.GZip
Imports iDiary4D.StickersForm
Imports System.IO
Imports com.climate.copernicus

Imports TabControlEX
Partial Module Module1


    ''' <summary>
    ''' Takes the image's file name and its folder separately: they are joined with a backslash to
    ''' reach the image, and the folder alone is where plrs.ini is written. Nothing is returned, so
    ''' the result exists only as the two INI values.
    ''' </summary>
    Public Sub WriteJpgThumb(ByVal JpgFile As String, ByVal JpgPath As String)

        ' Both hold 1-based file positions as FileGet counts them. bthumbSTART is the position of
        ' the FF of the start marker and bthumbEND the position of the D9 of the end marker, so
        ' the marked span is bthumbEND - bthumbSTART + 1 bytes inclusive. If no branch below
        ' matches, they stay 0.
        Dim bthumbSTART As Integer, bthumbEND As Integer
        ' The attribute is reset to Normal here and set back to ReadOnly only after both INI
        ' writes succeed, so any exception leaves the image with Normal attributes.
        File.SetAttributes(JpgPath & "\" & JpgFile, FileAttributes.Normal)
        ' Holds the hex text of the last byte of the block read before the one now in FileRead, so
        ' each test can pair it with FileRead(0). This catches a marker whose FF ends one block
        ' and whose second byte starts the next. It starts empty, which makes that first pair too
        ' short to match.
        Dim ReadByte As String
        ' Window of 32 bytes, indexes 0 to 31. Its initial zeros make every test in the first loop
        ' fail, so the first pass always reads the block at position 1 before anything real is
        ' compared.
        Dim FileRead(31) As Byte
        Dim Counter As Integer
        ReadByte = ""
        Dim StrError As String
        Dim StrAtom As String
        Dim StrStack As String
        ' File numbers are shared across the whole VB runtime, and FileOpen raises an error if the
        ' number is still open, so any earlier use of number 1 is closed first.
        FileClose(1)
        Try

            ' In Binary mode the position given to FileGet is a 1-based byte position, and each
            ' FileGet of the 32-byte array reads 32 bytes starting there.
            FileOpen(1, JpgPath & "\" & JpgFile, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
            ' Counter is the position of the next block to read. After each loop body, FileRead
            ' holds the block at Counter - 32 and ReadByte the last byte of the block before that
            ' one.
            Counter = 1
' Hex does not pad, so Hex(8) gives "8", and a byte gives at most two digits. "FFD8" can therefore
' only come from an FF followed by a D8. This loop stops at the block holding the first FF D8; for
' a file that begins with the marker, that is the block at position 1, leaving Counter at 33.
SCAN:
            Do Until (ReadByte & Hex(FileRead(0)) = "FFD8" Or
                  Hex(FileRead(0)) & Hex(FileRead(1)) = "FFD8" Or
                  Hex(FileRead(1)) & Hex(FileRead(2)) = "FFD8" Or
                  Hex(FileRead(2)) & Hex(FileRead(3)) = "FFD8" Or
                  Hex(FileRead(3)) & Hex(FileRead(4)) = "FFD8" Or
                  Hex(FileRead(4)) & Hex(FileRead(5)) = "FFD8" Or
                  Hex(FileRead(5)) & Hex(FileRead(6)) = "FFD8" Or
                  Hex(FileRead(6)) & Hex(FileRead(7)) = "FFD8" Or
                  Hex(FileRead(7)) & Hex(FileRead(8)) = "FFD8" Or
                  Hex(FileRead(8)) & Hex(FileRead(9)) = "FFD8" Or
                  Hex(FileRead(9)) & Hex(FileRead(10)) = "FFD8" Or
                  Hex(FileRead(10)) & Hex(FileRead(11)) = "FFD8" Or
                  Hex(FileRead(11)) & Hex(FileRead(12)) = "FFD8" Or
                  Hex(FileRead(12)) & Hex(FileRead(13)) = "FFD8" Or
                  Hex(FileRead(13)) & Hex(FileRead(14)) = "FFD8" Or
                  Hex(FileRead(14)) & Hex(FileRead(15)) = "FFD8" Or
                  Hex(FileRead(15)) & Hex(FileRead(16)) = "FFD8" Or
                  Hex(FileRead(16)) & Hex(FileRead(17)) = "FFD8" Or
                  Hex(FileRead(17)) & Hex(FileRead(18)) = "FFD8" Or
                  Hex(FileRead(18)) & Hex(FileRead(19)) = "FFD8" Or
                  Hex(FileRead(19)) & Hex(FileRead(20)) = "FFD8" Or
                  Hex(FileRead(20)) & Hex(FileRead(21)) = "FFD8" Or
                  Hex(FileRead(21)) & Hex(FileRead(22)) = "FFD8" Or
                  Hex(FileRead(22)) & Hex(FileRead(23)) = "FFD8" Or
                  Hex(FileRead(23)) & Hex(FileRead(24)) = "FFD8" Or
                  Hex(FileRead(24)) & Hex(FileRead(25)) = "FFD8" Or
                  Hex(FileRead(25)) & Hex(FileRead(26)) = "FFD8" Or
                  Hex(FileRead(26)) & Hex(FileRead(27)) = "FFD8" Or
                  Hex(FileRead(27)) & Hex(FileRead(28)) = "FFD8" Or
                  Hex(FileRead(28)) & Hex(FileRead(29)) = "FFD8" Or
                  Hex(FileRead(29)) & Hex(FileRead(30)) = "FFD8" Or
                  Hex(FileRead(30)) & Hex(FileRead(31)) = "FFD8")
                ' The old block's last byte is saved before the window is overwritten, which keeps
                ' the split-marker test working.
                ReadByte = Hex(FileRead(31))
                FileGet(1, FileRead, Counter)
                Counter = Counter + 32
            Loop
            ' Loads the block after the one holding the first marker, so that marker is not found
            ' again. Counter is not advanced here, so the loop's first pass re-reads this same
            ' block at the same position and only then moves on. That restores the Counter - 32
            ' relation and brings ReadByte up to date.
            FileGet(1, FileRead, Counter)
RECHECK2:
            Try
                ' Searches on for the next FF D8. A failure inside this loop is logged and does
                ' not stop the method: the start is still computed from whatever block is loaded
                ' at that point.
                Do Until (ReadByte & Hex(FileRead(0)) = "FFD8" Or
                  Hex(FileRead(0)) & Hex(FileRead(1)) = "FFD8" Or
                  Hex(FileRead(1)) & Hex(FileRead(2)) = "FFD8" Or
                  Hex(FileRead(2)) & Hex(FileRead(3)) = "FFD8" Or
                  Hex(FileRead(3)) & Hex(FileRead(4)) = "FFD8" Or
                  Hex(FileRead(4)) & Hex(FileRead(5)) = "FFD8" Or
                  Hex(FileRead(5)) & Hex(FileRead(6)) = "FFD8" Or
                  Hex(FileRead(6)) & Hex(FileRead(7)) = "FFD8" Or
                  Hex(FileRead(7)) & Hex(FileRead(8)) = "FFD8" Or
                  Hex(FileRead(8)) & Hex(FileRead(9)) = "FFD8" Or
                  Hex(FileRead(9)) & Hex(FileRead(10)) = "FFD8" Or
                  Hex(FileRead(10)) & Hex(FileRead(11)) = "FFD8" Or
                  Hex(FileRead(11)) & Hex(FileRead(12)) = "FFD8" Or
                  Hex(FileRead(12)) & Hex(FileRead(13)) = "FFD8" Or
                  Hex(FileRead(13)) & Hex(FileRead(14)) = "FFD8" Or
                  Hex(FileRead(14)) & Hex(FileRead(15)) = "FFD8" Or
                  Hex(FileRead(15)) & Hex(FileRead(16)) = "FFD8" Or
                  Hex(FileRead(16)) & Hex(FileRead(17)) = "FFD8" Or
                  Hex(FileRead(17)) & Hex(FileRead(18)) = "FFD8" Or
                  Hex(FileRead(18)) & Hex(FileRead(19)) = "FFD8" Or
                  Hex(FileRead(19)) & Hex(FileRead(20)) = "FFD8" Or
                  Hex(FileRead(20)) & Hex(FileRead(21)) = "FFD8" Or
                  Hex(FileRead(21)) & Hex(FileRead(22)) = "FFD8" Or
                  Hex(FileRead(22)) & Hex(FileRead(23)) = "FFD8" Or
                  Hex(FileRead(23)) & Hex(FileRead(24)) = "FFD8" Or
                  Hex(FileRead(24)) & Hex(FileRead(25)) = "FFD8" Or
                  Hex(FileRead(25)) & Hex(FileRead(26)) = "FFD8" Or
                  Hex(FileRead(26)) & Hex(FileRead(27)) = "FFD8" Or
                  Hex(FileRead(27)) & Hex(FileRead(28)) = "FFD8" Or
                  Hex(FileRead(28)) & Hex(FileRead(29)) = "FFD8" Or
                  Hex(FileRead(29)) & Hex(FileRead(30)) = "FFD8" Or
                  Hex(FileRead(30)) & Hex(FileRead(31)) = "FFD8")
                    ReadByte = Hex(FileRead(31))
                    FileGet(1, FileRead, Counter)
                    Counter = Counter + 32
                Loop
            Catch ex As Exception
                StrStack = ex.StackTrace & vbNewLine
                StrError = ex.Message
                StrAtom = "Module1_002"
                collectErr(StrStack, StrError, StrAtom)
            End Try
            ' Counter now becomes the 1-based position of FileRead(0). A match on the pair (i,
            ' i+1) sets the start to Counter + i, the position of its FF. The split case uses
            ' Counter - 1, because that FF was the previous block's last byte. Example: for the
            ' block at 97 with FF in FileRead(5) and D8 in FileRead(6), the start is 102.
            Counter = Counter - 32
            ' The branches test the pairs in the same order as the loop condition, so the earliest
            ' match in the block wins when a block holds more than one.
            If ReadByte & Hex(FileRead(0)) = "FFD8" Then
                bthumbSTART = Counter - 1
            ElseIf Hex(FileRead(0)) & Hex(FileRead(1)) = "FFD8" Then
                bthumbSTART = Counter + 0
            ElseIf Hex(FileRead(1)) & Hex(FileRead(2)) = "FFD8" Then
                bthumbSTART = Counter + 1
            ElseIf Hex(FileRead(2)) & Hex(FileRead(3)) = "FFD8" Then
                bthumbSTART = Counter + 2
            ElseIf Hex(FileRead(3)) & Hex(FileRead(4)) = "FFD8" Then
                bthumbSTART = Counter + 3
            ElseIf Hex(FileRead(4)) & Hex(FileRead(5)) = "FFD8" Then
                bthumbSTART = Counter + 4
            ElseIf Hex(FileRead(5)) & Hex(FileRead(6)) = "FFD8" Then
                bthumbSTART = Counter + 5
            ElseIf Hex(FileRead(6)) & Hex(FileRead(7)) = "FFD8" Then
                bthumbSTART = Counter + 6
            ElseIf Hex(FileRead(7)) & Hex(FileRead(8)) = "FFD8" Then
                bthumbSTART = Counter + 7
            ElseIf Hex(FileRead(8)) & Hex(FileRead(9)) = "FFD8" Then
                bthumbSTART = Counter + 8
            ElseIf Hex(FileRead(9)) & Hex(FileRead(10)) = "FFD8" Then
                bthumbSTART = Counter + 9
            ElseIf Hex(FileRead(10)) & Hex(FileRead(11)) = "FFD8" Then
                bthumbSTART = Counter + 10
            ElseIf Hex(FileRead(11)) & Hex(FileRead(12)) = "FFD8" Then
                bthumbSTART = Counter + 11
            ElseIf Hex(FileRead(12)) & Hex(FileRead(13)) = "FFD8" Then
                bthumbSTART = Counter + 12
            ElseIf Hex(FileRead(13)) & Hex(FileRead(14)) = "FFD8" Then
                bthumbSTART = Counter + 13
            ElseIf Hex(FileRead(14)) & Hex(FileRead(15)) = "FFD8" Then
                bthumbSTART = Counter + 14
            ElseIf Hex(FileRead(15)) & Hex(FileRead(16)) = "FFD8" Then
                bthumbSTART = Counter + 15
            ElseIf Hex(FileRead(16)) & Hex(FileRead(17)) = "FFD8" Then
                bthumbSTART = Counter + 16
            ElseIf Hex(FileRead(17)) & Hex(FileRead(18)) = "FFD8" Then
                bthumbSTART = Counter + 17
            ElseIf Hex(FileRead(18)) & Hex(FileRead(19)) = "FFD8" Then
                bthumbSTART = Counter + 18
            ElseIf Hex(FileRead(19)) & Hex(FileRead(20)) = "FFD8" Then
                bthumbSTART = Counter + 19
            ElseIf Hex(FileRead(20)) & Hex(FileRead(21)) = "FFD8" Then
                bthumbSTART = Counter + 20
            ElseIf Hex(FileRead(21)) & Hex(FileRead(22)) = "FFD8" Then
                bthumbSTART = Counter + 21
            ElseIf Hex(FileRead(22)) & Hex(FileRead(23)) = "FFD8" Then
                bthumbSTART = Counter + 22
            ElseIf Hex(FileRead(23)) & Hex(FileRead(24)) = "FFD8" Then
                bthumbSTART = Counter + 23
            ElseIf Hex(FileRead(24)) & Hex(FileRead(25)) = "FFD8" Then
                bthumbSTART = Counter + 24
            ElseIf Hex(FileRead(25)) & Hex(FileRead(26)) = "FFD8" Then
                bthumbSTART = Counter + 25
            ElseIf Hex(FileRead(26)) & Hex(FileRead(27)) = "FFD8" Then
                bthumbSTART = Counter + 26
            ElseIf Hex(FileRead(27)) & Hex(FileRead(28)) = "FFD8" Then
                bthumbSTART = Counter + 27
            ElseIf Hex(FileRead(28)) & Hex(FileRead(29)) = "FFD8" Then
                bthumbSTART = Counter + 28
            ElseIf Hex(FileRead(29)) & Hex(FileRead(30)) = "FFD8" Then
                bthumbSTART = Counter + 29
            ElseIf Hex(FileRead(30)) & Hex(FileRead(31)) = "FFD8" Then
                bthumbSTART = Counter + 30
            End If
            ' Moves to the block after the start marker's block and loads it without advancing
            ' Counter, the same re-read pattern used before the second scan. An FF D9 that sits
            ' after the start marker but inside the same block is therefore not seen.
            Counter = Counter + 32
            FileGet(1, FileRead, Counter)
SCAN1:
            ' Stops at the first block containing FF D9. This loop has no inner Try, so a failure
            ' here goes to the outer handler and nothing is written to the INI file.
            Do Until (ReadByte & Hex(FileRead(0)) = "FFD9" Or
                  Hex(FileRead(0)) & Hex(FileRead(1)) = "FFD9" Or
                  Hex(FileRead(1)) & Hex(FileRead(2)) = "FFD9" Or
                  Hex(FileRead(2)) & Hex(FileRead(3)) = "FFD9" Or
                  Hex(FileRead(3)) & Hex(FileRead(4)) = "FFD9" Or
                  Hex(FileRead(4)) & Hex(FileRead(5)) = "FFD9" Or
                  Hex(FileRead(5)) & Hex(FileRead(6)) = "FFD9" Or
                  Hex(FileRead(6)) & Hex(FileRead(7)) = "FFD9" Or
                  Hex(FileRead(7)) & Hex(FileRead(8)) = "FFD9" Or
                  Hex(FileRead(8)) & Hex(FileRead(9)) = "FFD9" Or
                  Hex(FileRead(9)) & Hex(FileRead(10)) = "FFD9" Or
                  Hex(FileRead(10)) & Hex(FileRead(11)) = "FFD9" Or
                  Hex(FileRead(11)) & Hex(FileRead(12)) = "FFD9" Or
                  Hex(FileRead(12)) & Hex(FileRead(13)) = "FFD9" Or
                  Hex(FileRead(13)) & Hex(FileRead(14)) = "FFD9" Or
                  Hex(FileRead(14)) & Hex(FileRead(15)) = "FFD9" Or
                  Hex(FileRead(15)) & Hex(FileRead(16)) = "FFD9" Or
                  Hex(FileRead(16)) & Hex(FileRead(17)) = "FFD9" Or
                  Hex(FileRead(17)) & Hex(FileRead(18)) = "FFD9" Or
                  Hex(FileRead(18)) & Hex(FileRead(19)) = "FFD9" Or
                  Hex(FileRead(19)) & Hex(FileRead(20)) = "FFD9" Or
                  Hex(FileRead(20)) & Hex(FileRead(21)) = "FFD9" Or
                  Hex(FileRead(21)) & Hex(FileRead(22)) = "FFD9" Or
                  Hex(FileRead(22)) & Hex(FileRead(23)) = "FFD9" Or
                  Hex(FileRead(23)) & Hex(FileRead(24)) = "FFD9" Or
                  Hex(FileRead(24)) & Hex(FileRead(25)) = "FFD9" Or
                  Hex(FileRead(25)) & Hex(FileRead(26)) = "FFD9" Or
                  Hex(FileRead(26)) & Hex(FileRead(27)) = "FFD9" Or
                  Hex(FileRead(27)) & Hex(FileRead(28)) = "FFD9" Or
                  Hex(FileRead(28)) & Hex(FileRead(29)) = "FFD9" Or
                  Hex(FileRead(29)) & Hex(FileRead(30)) = "FFD9" Or
                  Hex(FileRead(30)) & Hex(FileRead(31)) = "FFD9")
                ' As in the start search, the last byte is kept so an FF ending this block can
                ' pair with a D9 opening the next.
                ReadByte = Hex(FileRead(31))
                FileGet(1, FileRead, Counter)
                Counter = Counter + 32
            Loop
RECHECK1:
            ' The offsets here are one higher than in the start chain. The pair (i, i+1) gives
            ' Counter + i + 1, the position of the D9, and the split case gives Counter itself,
            ' with the D9 at FileRead(0). Example: for the block at 2049 with FF in FileRead(9)
            ' and D9 in FileRead(10), the end is 2059, so with a start of 102 the span is 1958
            ' bytes.
            Counter = Counter - 32
            If ReadByte & Hex(FileRead(0)) = "FFD9" Then
                bthumbEND = Counter + 0
            ElseIf Hex(FileRead(0)) & Hex(FileRead(1)) = "FFD9" Then
                bthumbEND = Counter + 1
            ElseIf Hex(FileRead(1)) & Hex(FileRead(2)) = "FFD9" Then
                bthumbEND = Counter + 2
            ElseIf Hex(FileRead(2)) & Hex(FileRead(3)) = "FFD9" Then
                bthumbEND = Counter + 3
            ElseIf Hex(FileRead(3)) & Hex(FileRead(4)) = "FFD9" Then
                bthumbEND = Counter + 4
            ElseIf Hex(FileRead(4)) & Hex(FileRead(5)) = "FFD9" Then
                bthumbEND = Counter + 5
            ElseIf Hex(FileRead(5)) & Hex(FileRead(6)) = "FFD9" Then
                bthumbEND = Counter + 6
            ElseIf Hex(FileRead(6)) & Hex(FileRead(7)) = "FFD9" Then
                bthumbEND = Counter + 7
            ElseIf Hex(FileRead(7)) & Hex(FileRead(8)) = "FFD9" Then
                bthumbEND = Counter + 8
            ElseIf Hex(FileRead(8)) & Hex(FileRead(9)) = "FFD9" Then
                bthumbEND = Counter + 9
            ElseIf Hex(FileRead(9)) & Hex(FileRead(10)) = "FFD9" Then
                bthumbEND = Counter + 10
            ElseIf Hex(FileRead(10)) & Hex(FileRead(11)) = "FFD9" Then
                bthumbEND = Counter + 11
            ElseIf Hex(FileRead(11)) & Hex(FileRead(12)) = "FFD9" Then
                bthumbEND = Counter + 12
            ElseIf Hex(FileRead(12)) & Hex(FileRead(13)) = "FFD9" Then
                bthumbEND = Counter + 13
            ElseIf Hex(FileRead(13)) & Hex(FileRead(14)) = "FFD9" Then
                bthumbEND = Counter + 14
            ElseIf Hex(FileRead(14)) & Hex(FileRead(15)) = "FFD9" Then
                bthumbEND = Counter + 15
            ElseIf Hex(FileRead(15)) & Hex(FileRead(16)) = "FFD9" Then
                bthumbEND = Counter + 16
            ElseIf Hex(FileRead(16)) & Hex(FileRead(17)) = "FFD9" Then
                bthumbEND = Counter + 17
            ElseIf Hex(FileRead(17)) & Hex(FileRead(18)) = "FFD9" Then
                bthumbEND = Counter + 18
            ElseIf Hex(FileRead(18)) & Hex(FileRead(19)) = "FFD9" Then
                bthumbEND = Counter + 19
            ElseIf Hex(FileRead(19)) & Hex(FileRead(20)) = "FFD9" Then
                bthumbEND = Counter + 20
            ElseIf Hex(FileRead(20)) & Hex(FileRead(21)) = "FFD9" Then
                bthumbEND = Counter + 21
            ElseIf Hex(FileRead(21)) & Hex(FileRead(22)) = "FFD9" Then
                bthumbEND = Counter + 22
            ElseIf Hex(FileRead(22)) & Hex(FileRead(23)) = "FFD9" Then
                bthumbEND = Counter + 23
            ElseIf Hex(FileRead(23)) & Hex(FileRead(24)) = "FFD9" Then
                bthumbEND = Counter + 24
            ElseIf Hex(FileRead(24)) & Hex(FileRead(25)) = "FFD9" Then
                bthumbEND = Counter + 25
            ElseIf Hex(FileRead(25)) & Hex(FileRead(26)) = "FFD9" Then
                bthumbEND = Counter + 26
            ElseIf Hex(FileRead(26)) & Hex(FileRead(27)) = "FFD9" Then
                bthumbEND = Counter + 27
            ElseIf Hex(FileRead(27)) & Hex(FileRead(28)) = "FFD9" Then
                bthumbEND = Counter + 28
            ElseIf Hex(FileRead(28)) & Hex(FileRead(29)) = "FFD9" Then
                bthumbEND = Counter + 29
            ElseIf Hex(FileRead(29)) & Hex(FileRead(30)) = "FFD9" Then
                bthumbEND = Counter + 30
            ElseIf Hex(FileRead(30)) & Hex(FileRead(31)) = "FFD9" Then
                bthumbEND = Counter + 31
            End If
            ' File number 1 is released here, before the INI writes, so a failure in SetINIKey
            ' does not leave it open.
            FileClose(1)
            ' Both values go to plrs.ini in the image's own folder, keyed by the image's file
            ' name. If this write succeeds and the ecount write fails, only scount is updated.
            SetINIKey(JpgFile, "scount", bthumbSTART, JpgPath & "\plrs.ini")
            SetINIKey(JpgFile, "ecount", bthumbEND, JpgPath & "\plrs.ini")
            ' Reached only after both INI writes return without an exception, so the read-only
            ' attribute marks an image whose positions were stored.
            File.SetAttributes(JpgPath & "\" & JpgFile, FileAttributes.ReadOnly)
        Catch ex As Exception
            ' Any failure outside the second start search lands here, including errors in opening
            ' the file, in the end search or in the INI writes.
            StrStack = ex.StackTrace & vbNewLine
            StrError = ex.Message
            StrAtom = "Module1_041"
            collectErr(StrStack, StrError, StrAtom)
            ' Closed again because the exception may have skipped the earlier FileClose, and
            ' leaving number 1 open would make the next FileOpen on it fail.
            FileClose(1)
        End Try

    End Sub


End Module
