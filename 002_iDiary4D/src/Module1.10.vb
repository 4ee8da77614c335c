' Gathers helpers used across the diary program: a WMI lookup of a disk serial, a key string
' derived from three code strings, creation of a yearly GPS table, and a rebuild of the GPSData
' view over every such table. The two database routines send their SQL through UDB_ExecuteSQL, and
' AddGPSTable has to run before ResetView, because the view covers only the yearly tables that
' exist when it is rebuilt. It also holds a generic array element removal and a converter that
' turns an Office document into one temporary HTML file and shows it in one of two info windows.
Imports System.IO
Imports System.Data.SQLite
Imports System.Runtime.InteropServices
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Taskbar


Partial Module Module1
    ' 定義存放照片的Exif日期標籤
    Private Enum TagNames
        ExifDTOrig = &H9003   ' 拍攝日期和時間
        ExifDTDigitized = &H9004 ' 數位化日期和時間
    End Enum
    Public Function GetHardDriveCode(ByVal DrvIdx As Byte) As String
        Dim vEntity As String = "Win32_PhysicalMedia"
        ' For DrvIdx 0 this gives Win32_PhysicalMedia.Tag="\\\\.\\PHYSICALDRIVE0", with the
        ' backslashes doubled as the WMI object path needs them.
        Dim vKey As String = vEntity & ".Tag=""\\\\.\\PHYSICALDRIVE" & CStr(DrvIdx) & """"
        Try
            Dim oWMI As Object = GetObject("winmgmts:")
            ' Indexes the instance collection by that path and trims the serial; a missing drive
            ' or a null serial also lands in the Catch.
            Return (oWMI.InstancesOf(vEntity)(vKey).SerialNumber.ToString.Trim)
        Catch ex As Exception
            ' Where WMI does not answer (as under Mono) the error is logged and no serial is sent.
            collectErr(ex.StackTrace & vbCrLf, ex.Message, "Module1_044")
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Lowercases the joined codes, rotates them by an amount taken from their first digit, then
    ''' maps three characters out of every four through the keyA to keyB substitution.
    ''' </summary>
    Public Function getKeyCode(ByVal regCode As String, ByVal mbCode As String, ByVal hdCode As String) As String
        Dim tempText As String = "1,2,3,4,5,6,7,8,9,0,a,b,c,d,e,f,g,h,i,j,k,l,m,n,o,p,q,r,s,t,u,v,w,x,y,z"
        Dim keyA() As String = Split(tempText, ",")

        tempText = "i,9,t,m,c,3,e,f,g,5,1,h,y,a,j,l,2,z,w,o,6,k,0,q,n,r,8,s,b,4,u,v,d,7,x,p"
        Dim keyB() As String = Split(tempText, ",")

        Dim t As String = LCase(regCode & mbCode & hdCode)
        ' The padding guarantees at least 30 characters and at least one digit, so findA (at most
        ' 19) stays below the length and Left/Right below stay in range.
        If t.Length < 30 Then
            t &= "123456789012345678901234567890" '麻煩保證使用的序號至少有30位數
            t = Left(t, 30)
        End If

        ' Stays 1 only when t holds no digit at all, which can happen only for input of 30 or more
        ' characters.
        Dim findA As Integer = 1
        Dim strFindA As String
        Dim i As Integer
        For i = 1 To Len(t)
            strFindA = Mid(t, i, 1)
            If IsNumeric(strFindA) Then
                ' For example, t = "ab7..." gives findA = 17.
                findA = 10 + CInt(strFindA)
                Exit For
            End If
        Next i

        Dim t1 As String
        Dim t2 As String
        t1 = Left(t, findA)
        t2 = Right(t, Len(t) - findA)
        ' Moves the first findA characters to the end; with findA 17 on 30 characters, characters
        ' 18 to 30 now come first.
        t = t2 & t1

        Dim k As String = ""
        Dim strFindB As String
        Dim n As Integer
        For i = 1 To Len(t)
            strFindB = Mid(t, i, 1)
            ' Positions 4, 8, 12 and so on are skipped, and characters missing from keyA (such as
            ' "-") add nothing, so 30 characters yield at most 23 mapped ones.
            If (i Mod 4 <> 0) Then
                For n = 0 To UBound(keyA)
                    If keyA(n) = strFindB Then
                        k = k & keyB(n)
                        Exit For
                    End If
                Next n
            End If
        Next i

        ' findA is 1 or 10 to 19, so every key begins with "1", followed by a second digit when a
        ' digit was found.
        k = findA & k
        Return k
    End Function
    ''' <summary>
    ''' ResetView reads the year back from characters 8 to 11 of the table name, so YR should be
    ''' four characters.
    ''' </summary>
    Public Sub AddGPSTable(ByVal YR As String)
        Dim sqlstr As String
        sqlstr = "create table GPSData" & YR & "("
        ' ON CONFLICT Ignore drops a later row whose GPSTime already exists without an error and
        ' keeps the first one.
        sqlstr = sqlstr & "GPSTime smalldatetime PRIMARY KEY ON CONFLICT Ignore, "      '日期時間 (主索引) 08/08/2010 12:52:34
        sqlstr = sqlstr & "TimeZone float DEFAULT 0, "        '隔GMT時區
        sqlstr = sqlstr & "X float  DEFAULT 0, "        '經度(自西向東為正)
        sqlstr = sqlstr & "Y float  DEFAULT 0, "        '緯度(自南向北為正)
        sqlstr = sqlstr & "Speed float  DEFAULT 0, "    '速度
        sqlstr = sqlstr & "SeaLevelAltitude float DEFAULT 0, "   '海拔高度(m)
        sqlstr = sqlstr & "Ang float DEFAULT 0, "       '行進方向角度(正北為0)
        sqlstr = sqlstr & "SCount Int(2)  DEFAULT 0, "      '當時可視衛星數
        sqlstr = sqlstr & "WriteTime smalldatetime, "  '系統記錄時間 2010/08/08 12:52:34
        sqlstr = sqlstr & "updateTime int(3)  DEFAULT 0, "   '修改時間
        sqlstr = sqlstr & "flag varchar(1), "         '標記
        sqlstr = sqlstr & "source int(2)  DEFAULT 0, "     '來源
        sqlstr = sqlstr & "IfModify ntext(999), "    '修改註記
        sqlstr = sqlstr & "FileName varChar(50), "     '來源檔名
        sqlstr = sqlstr & "PID varChar(50), "     '專案類別
        sqlstr = sqlstr & "recCycle float DEFAULT 0, "
        sqlstr = sqlstr & "ignoreCount float(6)  DEFAULT 0, "
        sqlstr = sqlstr & "recStatus varChar(5), "
        sqlstr = sqlstr & "orgX float  DEFAULT 0, "        '原經度(自西向東為正)
        sqlstr = sqlstr & "orgY float  DEFAULT 0, "        '原緯度(自南向北為正)
        sqlstr = sqlstr & "orgSource int(2)  DEFAULT 0, "     '來源
        sqlstr = sqlstr & "Orgicount float  DEFAULT 0);" & vbCrLf

        ' The table and its three indexes go to the database as one batch of statements.
        sqlstr = sqlstr & "Create Index GPSData" & YR & "_X on GPSData" & YR & "(X);" & vbCrLf
        sqlstr = sqlstr & "Create Index GPSData" & YR & "_Y on GPSData" & YR & "(Y);" & vbCrLf
        sqlstr = sqlstr & "Create Index GPSData" & YR & "_IfModify on GPSData" & YR & "(IfModify);" & vbCrLf
        UDB_ExecuteSQL(sqlstr)

    End Sub
    Public Sub ResetView()
        Dim sqlstr As String
        Dim dt As DataTable
        Dim i As Integer
        Dim YR As String
        ' The track window (frm_GPSTrack) writes through the view: its triggers pass each row on to
        ' the yearly table of its time. Columns an insert leaves out get the tables' default 0.
        Dim cols As String = "GPSTime,TimeZone,X,Y,Speed,SeaLevelAltitude,Ang,SCount,WriteTime,updateTime,flag,source,IfModify,FileName,PID,recCycle,ignoreCount,recStatus,orgX,orgY,orgSource,Orgicount"
        Dim newCols As String = ("NEW." & cols.Replace(",", ",NEW.")).Replace("NEW.updateTime", "ifnull(NEW.updateTime,0)").Replace("NEW.recCycle", "ifnull(NEW.recCycle,0)").Replace("NEW.ignoreCount", "ifnull(NEW.ignoreCount,0)").Replace("NEW.Orgicount", "ifnull(NEW.Orgicount,0)")
        Dim onInsert As String = "", onUpdate As String = "", onDelete As String = ""

        ' SQLite LIKE ignores ASCII case here, and the GPSData view has type 'view', so only the
        ' yearly tables come back.
        sqlstr = "SELECT name FROM sqlite_master WHERE type='table' and name like 'gpsdata%'"
        dt = UDB_ExecuteSQL(sqlstr)


        ' Dropping the view also drops its triggers, so the triggers below can be created again
        ' under the same names.
        sqlstr = "Drop View If Exists GPSData ;" & vbCrLf
        sqlstr = sqlstr & "CREATE VIEW GPSData AS" & vbCrLf
        ' With no yearly tables nothing is executed at all, and any earlier view is left as it
        ' was.
        If dt.Rows.Count > 0 Then
            For i = 0 To dt.Rows.Count - 1

                ' "GPSData2010" gives "2010".
                YR = dt.Rows(i).Item("name").ToString.Substring(7, 4)

                ' UNION, unlike UNION ALL, merges rows that are identical across tables.
                sqlstr = sqlstr & "select * from GPSData" & YR
                ' A row is stored only in the table whose year matches the first four characters
                ' of its GPSTime; with no matching table the insert stores nothing.
                onInsert &= "insert into GPSData" & YR & "(" & cols & ") select " & newCols & " where substr(NEW.GPSTime,1,4)='" & YR & "';"
                ' Update and delete run against every yearly table and match rows by the old
                ' GPSTime.
                onUpdate &= "update GPSData" & YR & " set (" & cols & ")=(select " & newCols & ") where GPSTime=OLD.GPSTime;"
                onDelete &= "delete from GPSData" & YR & " where GPSTime=OLD.GPSTime;"

                If i < dt.Rows.Count - 1 Then
                    sqlstr = sqlstr & vbCrLf & "UNION" & vbCrLf
                End If

            Next i
            sqlstr &= ";" & vbCrLf & "create trigger GPSData_insert instead of insert on GPSData begin " & onInsert & " end;" & _
                "create trigger GPSData_update instead of update on GPSData begin " & onUpdate & " end;" & _
                "create trigger GPSData_delete instead of delete on GPSData begin " & onDelete & " end;"
            UDB_ExecuteSQL(sqlstr)
        End If

    End Sub
    ''' <summary>
    ''' ByRef is required because ReDim Preserve hands back a new array; index must lie in 0 to
    ''' UBound, for example {10,20,30} with index 0 becomes {20,30}.
    ''' </summary>
    Public Sub RemoveAt(Of T)(ByRef a() As T, ByVal index As Integer)
        Array.Copy(a, index + 1, a, index, UBound(a) - index)
        ReDim Preserve a(UBound(a) - 1)
    End Sub


    Public Sub ViewDocInWebbrowser(ByVal filename As String, ByVal Otype As String, ByVal Source As String)
        Dim savepath As String
        ' Every call reuses this single file, so the previous conversion is deleted first.
        savepath = Application.StartupPath & "\TempFile.HTML"
        If File.Exists(savepath) Then
            File.Delete(savepath)
        End If

        ' Only these lowercase extensions without a dot start a conversion.
        Select Case Otype
            Case "doc", "docx"
                Dim oWord As Microsoft.Office.Interop.Word.Application
                Dim otherFormat As Integer

                oWord = New Microsoft.Office.Interop.Word.Application
                otherFormat = Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatHTML
                oWord.Documents.Open(filename)
                oWord.ActiveDocument.SaveAs(savepath, otherFormat)
                oWord.Quit()
            Case "xls", "xlsx"
                Dim oExcel As Microsoft.Office.Interop.Excel.Application
                Dim otherFormat As Integer

                oExcel = New Microsoft.Office.Interop.Excel.Application
                otherFormat = Microsoft.Office.Interop.Excel.XlFileFormat.xlHtml
                oExcel.Workbooks.Open(filename)
                oExcel.ActiveWorkbook.SaveAs(savepath, otherFormat)
                oExcel.Quit()
            Case "ppt", "pptx"
                Dim oPowerPoint As Microsoft.Office.Interop.PowerPoint.Application
                Dim oPre As Microsoft.Office.Interop.PowerPoint.Presentation

                oPowerPoint = New Microsoft.Office.Interop.PowerPoint.Application
                ' The three msoFalse values open the presentation as not read-only, not untitled
                ' and without a window.
                oPre = oPowerPoint.Presentations.Open(filename, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse)

                oPre.SaveAs(savepath, Microsoft.Office.Interop.PowerPoint.PpSaveAsFileType.ppSaveAsHTML)
                oPre.Close()
                oPowerPoint.Quit()
        End Select


        ' Only "File" goes to f_InfoWindow; any other Source shows the page in the GPS info
        ' window.
        If Source = "File" Then
            f_InfoWindow.AxWebBrowser1.Navigate(savepath)
        Else
            f_infoWindowGPS.AxWebBrowser1.Navigate(savepath)
        End If

    End Sub

End Module
