' Extracts the second embedded JPEG image from a JPEG file and returns it as an in-memory stream.
' The file is scanned in 32-byte blocks for the byte pairs FF D8 (start of image) and FF D9 (end
' of image). The last byte of the previous block is carried over, so a pair split across two
' blocks is still found. The first FF D8 is passed over, the second one starts the image, and the
' first FF D9 found after it ends the image. That inclusive byte range is read in one call and
' wrapped in a MemoryStream. Nothing is returned if there is no second FF D8.
Imports System.IO
Partial Module Module1
    ''' <summary>
    ''' Returns a MemoryStream at position 0 holding the bytes from the second FF D8 through the
    ''' first FF D9 after it, or Nothing if no second FF D8 exists before the end of the file. All
    ''' positions below are 1-based file byte positions, as FileGet expects.
    ''' </summary>
    Function ReadJpgThumb1(ByVal JpgFile As String) As IO.Stream
        ' Clearing the attributes here and setting ReadOnly at the end means a successful call
        ' leaves the file read-only, whatever attributes it had before.
        File.SetAttributes(JpgFile, FileAttributes.Normal)
        Dim readbyte As Integer
        Dim ahex As String
        ' A 32-byte read window that starts as all zeros. Hex gives no leading zero, so Hex(0) is
        ' "0" and a four-character "FFD8" can only come from two bytes that each print two digits,
        ' namely FF followed by D8.
        Dim [byte](31) As Byte
        Dim strmByte As IO.Stream
        Dim fStartfill As Integer
        Dim fEndfill As Integer
        Dim picByte() As Byte
        ' Holds the hex of the last byte of the previous block, so that FF at the end of one block
        ' and D8 at the start of the next still match. It starts empty, so on the first block that
        ' pair test cannot match.
        ahex = ""
        ' The file number 1 is fixed, so nothing else may hold number 1 open while this runs.
        ' Every exit path below closes it.
        Microsoft.VisualBasic.FileOpen(1, JpgFile, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
        Try
            ' Position of the next 32-byte block to read. After each FileGet it is advanced by 32,
            ' so it always points one block past the block in the buffer.
            readbyte = 1
            ' The test runs before any read, against the all-zero buffer, so the loop always runs
            ' at least once. It exits with the buffer holding the first block that contains FF D8
            ' (or the carried pair). At that point readbyte is that block's start plus 32.
            While ahex & Hex([byte](0)) <> "FFD8" And Hex([byte](0)) & Hex([byte](1)) <> "FFD8" And Hex([byte](1)) & Hex([byte](2)) <> "FFD8" And Hex([byte](2)) & Hex([byte](3)) <> "FFD8" And Hex([byte](3)) & Hex([byte](4)) <> "FFD8" And Hex([byte](4)) & Hex([byte](5)) <> "FFD8" And Hex([byte](5)) & Hex([byte](6)) <> "FFD8" And Hex([byte](6)) & Hex([byte](7)) <> "FFD8" And Hex([byte](7)) & Hex([byte](8)) <> "FFD8" And Hex([byte](8)) & Hex([byte](9)) <> "FFD8" And Hex([byte](9)) & Hex([byte](10)) <> "FFD8" And Hex([byte](10)) & Hex([byte](11)) <> "FFD8" And Hex([byte](11)) & Hex([byte](12)) <> "FFD8" And Hex([byte](12)) & Hex([byte](13)) <> "FFD8" And Hex([byte](13)) & Hex([byte](14)) <> "FFD8" And Hex([byte](14)) & Hex([byte](15)) <> "FFD8" And Hex([byte](15)) & Hex([byte](16)) <> "FFD8" And Hex([byte](16)) & Hex([byte](17)) <> "FFD8" And Hex([byte](17)) & Hex([byte](18)) <> "FFD8" And Hex([byte](18)) & Hex([byte](19)) <> "FFD8" And Hex([byte](19)) & Hex([byte](20)) <> "FFD8" And Hex([byte](20)) & Hex([byte](21)) <> "FFD8" And Hex([byte](21)) & Hex([byte](22)) <> "FFD8" And Hex([byte](22)) & Hex([byte](23)) <> "FFD8" And Hex([byte](23)) & Hex([byte](24)) <> "FFD8" And Hex([byte](24)) & Hex([byte](25)) <> "FFD8" And Hex([byte](25)) & Hex([byte](26)) <> "FFD8" And Hex([byte](26)) & Hex([byte](27)) <> "FFD8" And Hex([byte](27)) & Hex([byte](28)) <> "FFD8" And Hex([byte](28)) & Hex([byte](29)) <> "FFD8" And Hex([byte](29)) & Hex([byte](30)) <> "FFD8" And Hex([byte](30)) & Hex([byte](31)) <> "FFD8"
                ' Saved before the buffer is overwritten, so it describes the byte just before the
                ' block that FileGet loads next.
                ahex = Hex([byte](31))
                FileGet(1, [byte], readbyte)
                readbyte = readbyte + 32
            End While
            ' Loads the block after the one holding the first match. The search below then looks for
            ' a later FF D8, not the one already found.
            FileGet(1, [byte], readbyte)
            readbyte = readbyte + 32
            ' Searches for the second FF D8. On the first test, ahex was not updated by the read
            ' above, so it still holds byte 31 of the block before the first match.
            Do Until ahex & Hex([byte](0)) = "FFD8" Or Hex([byte](0)) & Hex([byte](1)) = "FFD8" Or Hex([byte](1)) & Hex([byte](2)) = "FFD8" Or Hex([byte](2)) & Hex([byte](3)) = "FFD8" Or Hex([byte](3)) & Hex([byte](4)) = "FFD8" Or Hex([byte](4)) & Hex([byte](5)) = "FFD8" Or Hex([byte](5)) & Hex([byte](6)) = "FFD8" Or Hex([byte](6)) & Hex([byte](7)) = "FFD8" Or Hex([byte](7)) & Hex([byte](8)) = "FFD8" Or Hex([byte](8)) & Hex([byte](9)) = "FFD8" Or Hex([byte](9)) & Hex([byte](10)) = "FFD8" Or Hex([byte](10)) & Hex([byte](11)) = "FFD8" Or Hex([byte](11)) & Hex([byte](12)) = "FFD8" Or Hex([byte](12)) & Hex([byte](13)) = "FFD8" Or Hex([byte](13)) & Hex([byte](14)) = "FFD8" Or Hex([byte](14)) & Hex([byte](15)) = "FFD8" Or Hex([byte](15)) & Hex([byte](16)) = "FFD8" Or Hex([byte](16)) & Hex([byte](17)) = "FFD8" Or Hex([byte](17)) & Hex([byte](18)) = "FFD8" Or Hex([byte](18)) & Hex([byte](19)) = "FFD8" Or Hex([byte](19)) & Hex([byte](20)) = "FFD8" Or Hex([byte](20)) & Hex([byte](21)) = "FFD8" Or Hex([byte](21)) & Hex([byte](22)) = "FFD8" Or Hex([byte](22)) & Hex([byte](23)) = "FFD8" Or Hex([byte](23)) & Hex([byte](24)) = "FFD8" Or Hex([byte](24)) & Hex([byte](25)) = "FFD8" Or Hex([byte](25)) & Hex([byte](26)) = "FFD8" Or Hex([byte](26)) & Hex([byte](27)) = "FFD8" Or Hex([byte](27)) & Hex([byte](28)) = "FFD8" Or Hex([byte](28)) & Hex([byte](29)) = "FFD8" Or Hex([byte](29)) & Hex([byte](30)) = "FFD8" Or Hex([byte](30)) & Hex([byte](31)) = "FFD8"
                ' Without a second FF D8 up to the end of the file there is no thumbnail.
                If EOF(1) Then
                    FileClose(1)
                    ' Leaving here skips the final SetAttributes call, so the file keeps the
                    ' Normal attribute.
                    Return Nothing
                End If
                ' Carries the last byte of the current block into the boundary test for the next
                ' block.
                ahex = Hex([byte](31))
                FileGet(1, [byte], readbyte)
                readbyte = readbyte + 32
            Loop
            ' Steps back to the file position of byte(0) in the block that holds the match. For
            ' example, a block read at position 65 leaves readbyte at 97 after the loop, and 65
            ' after this line.
            readbyte = readbyte - 32
            ' fStartfill becomes the position of the FF byte. The ElseIf order takes the earliest
            ' pair in the block. With the block at 65, a pair at byte(3)/byte(4) gives 68. A split
            ' pair, with FF as the previous block's last byte, gives 64.
            If ahex & Hex([byte](0)) = "FFD8" Then
                fStartfill = readbyte - 1
            ElseIf Hex([byte](0)) & Hex([byte](1)) = "FFD8" Then
                fStartfill = readbyte + 0
            ElseIf Hex([byte](1)) & Hex([byte](2)) = "FFD8" Then
                fStartfill = readbyte + 1
            ElseIf Hex([byte](2)) & Hex([byte](3)) = "FFD8" Then
                fStartfill = readbyte + 2
            ElseIf Hex([byte](3)) & Hex([byte](4)) = "FFD8" Then
                fStartfill = readbyte + 3
            ElseIf Hex([byte](4)) & Hex([byte](5)) = "FFD8" Then
                fStartfill = readbyte + 4
            ElseIf Hex([byte](5)) & Hex([byte](6)) = "FFD8" Then
                fStartfill = readbyte + 5
            ElseIf Hex([byte](6)) & Hex([byte](7)) = "FFD8" Then
                fStartfill = readbyte + 6
            ElseIf Hex([byte](7)) & Hex([byte](8)) = "FFD8" Then
                fStartfill = readbyte + 7
            ElseIf Hex([byte](8)) & Hex([byte](9)) = "FFD8" Then
                fStartfill = readbyte + 8
            ElseIf Hex([byte](9)) & Hex([byte](10)) = "FFD8" Then
                fStartfill = readbyte + 9
            ElseIf Hex([byte](10)) & Hex([byte](11)) = "FFD8" Then
                fStartfill = readbyte + 10
            ElseIf Hex([byte](11)) & Hex([byte](12)) = "FFD8" Then
                fStartfill = readbyte + 11
            ElseIf Hex([byte](12)) & Hex([byte](13)) = "FFD8" Then
                fStartfill = readbyte + 12
            ElseIf Hex([byte](13)) & Hex([byte](14)) = "FFD8" Then
                fStartfill = readbyte + 13
            ElseIf Hex([byte](14)) & Hex([byte](15)) = "FFD8" Then
                fStartfill = readbyte + 14
            ElseIf Hex([byte](15)) & Hex([byte](16)) = "FFD8" Then
                fStartfill = readbyte + 15
            ElseIf Hex([byte](16)) & Hex([byte](17)) = "FFD8" Then
                fStartfill = readbyte + 16
            ElseIf Hex([byte](17)) & Hex([byte](18)) = "FFD8" Then
                fStartfill = readbyte + 17
            ElseIf Hex([byte](18)) & Hex([byte](19)) = "FFD8" Then
                fStartfill = readbyte + 18
            ElseIf Hex([byte](19)) & Hex([byte](20)) = "FFD8" Then
                fStartfill = readbyte + 19
            ElseIf Hex([byte](20)) & Hex([byte](21)) = "FFD8" Then
                fStartfill = readbyte + 20
            ElseIf Hex([byte](21)) & Hex([byte](22)) = "FFD8" Then
                fStartfill = readbyte + 21
            ElseIf Hex([byte](22)) & Hex([byte](23)) = "FFD8" Then
                fStartfill = readbyte + 22
            ElseIf Hex([byte](23)) & Hex([byte](24)) = "FFD8" Then
                fStartfill = readbyte + 23
            ElseIf Hex([byte](24)) & Hex([byte](25)) = "FFD8" Then
                fStartfill = readbyte + 24
            ElseIf Hex([byte](25)) & Hex([byte](26)) = "FFD8" Then
                fStartfill = readbyte + 25
            ElseIf Hex([byte](26)) & Hex([byte](27)) = "FFD8" Then
                fStartfill = readbyte + 26
            ElseIf Hex([byte](27)) & Hex([byte](28)) = "FFD8" Then
                fStartfill = readbyte + 27
            ElseIf Hex([byte](28)) & Hex([byte](29)) = "FFD8" Then
                fStartfill = readbyte + 28
            ElseIf Hex([byte](29)) & Hex([byte](30)) = "FFD8" Then
                fStartfill = readbyte + 29
            ElseIf Hex([byte](30)) & Hex([byte](31)) = "FFD8" Then
                fStartfill = readbyte + 30
            End If
            ' Moves to the block after the one holding the start marker. The end search therefore
            ' begins there, and an FF D9 inside the start block itself is not considered. ahex is
            ' again left as it was before the start block.
            readbyte = readbyte + 32
            FileGet(1, [byte], readbyte)
            readbyte = readbyte + 32
            ' Unlike the start search, this loop has no EOF test. It exits only once a block (or
            ' the carried pair) contains FF D9.
            Do Until ahex & Hex([byte](0)) = "FFD9" Or Hex([byte](0)) & Hex([byte](1)) = "FFD9" Or Hex([byte](1)) & Hex([byte](2)) = "FFD9" Or Hex([byte](2)) & Hex([byte](3)) = "FFD9" Or Hex([byte](3)) & Hex([byte](4)) = "FFD9" Or Hex([byte](4)) & Hex([byte](5)) = "FFD9" Or Hex([byte](5)) & Hex([byte](6)) = "FFD9" Or Hex([byte](6)) & Hex([byte](7)) = "FFD9" Or Hex([byte](7)) & Hex([byte](8)) = "FFD9" Or Hex([byte](8)) & Hex([byte](9)) = "FFD9" Or Hex([byte](9)) & Hex([byte](10)) = "FFD9" Or Hex([byte](10)) & Hex([byte](11)) = "FFD9" Or Hex([byte](11)) & Hex([byte](12)) = "FFD9" Or Hex([byte](12)) & Hex([byte](13)) = "FFD9" Or Hex([byte](13)) & Hex([byte](14)) = "FFD9" Or Hex([byte](14)) & Hex([byte](15)) = "FFD9" Or Hex([byte](15)) & Hex([byte](16)) = "FFD9" Or Hex([byte](16)) & Hex([byte](17)) = "FFD9" Or Hex([byte](17)) & Hex([byte](18)) = "FFD9" Or Hex([byte](18)) & Hex([byte](19)) = "FFD9" Or Hex([byte](19)) & Hex([byte](20)) = "FFD9" Or Hex([byte](20)) & Hex([byte](21)) = "FFD9" Or Hex([byte](21)) & Hex([byte](22)) = "FFD9" Or Hex([byte](22)) & Hex([byte](23)) = "FFD9" Or Hex([byte](23)) & Hex([byte](24)) = "FFD9" Or Hex([byte](24)) & Hex([byte](25)) = "FFD9" Or Hex([byte](25)) & Hex([byte](26)) = "FFD9" Or Hex([byte](26)) & Hex([byte](27)) = "FFD9" Or Hex([byte](27)) & Hex([byte](28)) = "FFD9" Or Hex([byte](28)) & Hex([byte](29)) = "FFD9" Or Hex([byte](29)) & Hex([byte](30)) = "FFD9" Or Hex([byte](30)) & Hex([byte](31)) = "FFD9"
                ahex = Hex([byte](31))
                FileGet(1, [byte], readbyte)
                readbyte = readbyte + 32
            Loop
            ' Steps back to the file position of byte(0) of the block that holds the end marker.
            readbyte = readbyte - 32
            ' fEndfill is the position of the D9 byte, that is readbyte + i + 1 for a pair at
            ' byte(i)/byte(i+1). For a block at 993 with FF at byte(6), this gives 1000. A split
            ' pair puts D9 at byte(0), which gives readbyte itself.
            If ahex & Hex([byte](0)) = "FFD9" Then
                fEndfill = readbyte + 0
            ElseIf Hex([byte](0)) & Hex([byte](1)) = "FFD9" Then
                fEndfill = readbyte + 1
            ElseIf Hex([byte](1)) & Hex([byte](2)) = "FFD9" Then
                fEndfill = readbyte + 2
            ElseIf Hex([byte](2)) & Hex([byte](3)) = "FFD9" Then
                fEndfill = readbyte + 3
            ElseIf Hex([byte](3)) & Hex([byte](4)) = "FFD9" Then
                fEndfill = readbyte + 4
            ElseIf Hex([byte](4)) & Hex([byte](5)) = "FFD9" Then
                fEndfill = readbyte + 5
            ElseIf Hex([byte](5)) & Hex([byte](6)) = "FFD9" Then
                fEndfill = readbyte + 6
            ElseIf Hex([byte](6)) & Hex([byte](7)) = "FFD9" Then
                fEndfill = readbyte + 7
            ElseIf Hex([byte](7)) & Hex([byte](8)) = "FFD9" Then
                fEndfill = readbyte + 8
            ElseIf Hex([byte](8)) & Hex([byte](9)) = "FFD9" Then
                fEndfill = readbyte + 9
            ElseIf Hex([byte](9)) & Hex([byte](10)) = "FFD9" Then
                fEndfill = readbyte + 10
            ElseIf Hex([byte](10)) & Hex([byte](11)) = "FFD9" Then
                fEndfill = readbyte + 11
            ElseIf Hex([byte](11)) & Hex([byte](12)) = "FFD9" Then
                fEndfill = readbyte + 12
            ElseIf Hex([byte](12)) & Hex([byte](13)) = "FFD9" Then
                fEndfill = readbyte + 13
            ElseIf Hex([byte](13)) & Hex([byte](14)) = "FFD9" Then
                fEndfill = readbyte + 14
            ElseIf Hex([byte](14)) & Hex([byte](15)) = "FFD9" Then
                fEndfill = readbyte + 15
            ElseIf Hex([byte](15)) & Hex([byte](16)) = "FFD9" Then
                fEndfill = readbyte + 16
            ElseIf Hex([byte](16)) & Hex([byte](17)) = "FFD9" Then
                fEndfill = readbyte + 17
            ElseIf Hex([byte](17)) & Hex([byte](18)) = "FFD9" Then
                fEndfill = readbyte + 18
            ElseIf Hex([byte](18)) & Hex([byte](19)) = "FFD9" Then
                fEndfill = readbyte + 19
            ElseIf Hex([byte](19)) & Hex([byte](20)) = "FFD9" Then
                fEndfill = readbyte + 20
            ElseIf Hex([byte](20)) & Hex([byte](21)) = "FFD9" Then
                fEndfill = readbyte + 21
            ElseIf Hex([byte](21)) & Hex([byte](22)) = "FFD9" Then
                fEndfill = readbyte + 22
            ElseIf Hex([byte](22)) & Hex([byte](23)) = "FFD9" Then
                fEndfill = readbyte + 23
            ElseIf Hex([byte](23)) & Hex([byte](24)) = "FFD9" Then
                fEndfill = readbyte + 24
            ElseIf Hex([byte](24)) & Hex([byte](25)) = "FFD9" Then
                fEndfill = readbyte + 25
            ElseIf Hex([byte](25)) & Hex([byte](26)) = "FFD9" Then
                fEndfill = readbyte + 26
            ElseIf Hex([byte](26)) & Hex([byte](27)) = "FFD9" Then
                fEndfill = readbyte + 27
            ElseIf Hex([byte](27)) & Hex([byte](28)) = "FFD9" Then
                fEndfill = readbyte + 28
            ElseIf Hex([byte](28)) & Hex([byte](29)) = "FFD9" Then
                fEndfill = readbyte + 29
            ElseIf Hex([byte](29)) & Hex([byte](30)) = "FFD9" Then
                fEndfill = readbyte + 30
            ElseIf Hex([byte](30)) & Hex([byte](31)) = "FFD9" Then
                fEndfill = readbyte + 31
            End If
            ' The upper bound is fEndfill - fStartfill, so the array length is one more than that
            ' and covers both markers. For example, 68 to 1000 gives ReDim picByte(932), which is
            ' 933 bytes.
            ReDim picByte(fEndfill - fStartfill)
            ' Reads picByte.Length bytes starting at fStartfill, which is the whole image from FF
            ' D8 through FF D9.
            FileGet(1, picByte, fStartfill)
        Catch
            ' A failed read closes file number 1, so that it can be opened again.
            FileClose(1)
            Throw
        End Try
        ' If an earlier read throws, the file keeps the Normal attribute.
        FileClose(1)
        ' The stream wraps picByte, so it shares that array's contents. The read below moves it
        ' to the end, so it is set back to the start for the caller.
        strmByte = New MemoryStream(picByte)
        strmByte.Read(picByte, 0, picByte.Length)
        strmByte.Position = 0
        ' Assigning to the function name sets the return value. Clearing the local variable
        ' afterwards drops only that reference, and the caller still receives the stream.
        ReadJpgThumb1 = strmByte
        strmByte = Nothing
        ' Reached only on the successful path, after the file has already been closed.
        File.SetAttributes(JpgFile, FileAttributes.ReadOnly)
    End Function
End Module
