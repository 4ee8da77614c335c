Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Threading
Imports System.IO
Imports System.Data.SQLite
Imports System.Net
Imports System.Web
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms.DataVisualization
Imports Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports GhostscriptSharp


Partial Public Class frm_main
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Opens the user manual for the current resource language and offers a download when the local
    ''' copy is missing or older. It first resolves the download base URL and then checks
    ''' connectivity. When offline, or when the version file cannot be fetched, it falls back to
    ''' whatever PDF already sits in the user data folder. The manual file name combines a fixed
    ''' prefix with a language suffix taken from resources, so each UI language has its own manual
    ''' and version key.
    ''' </summary>
    Private Sub ts_Manual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Manual.Click
        Dim myWebClient As System.Net.WebClient
        Dim UpToDateVer As String
        Dim myVer As String

        ' getDocURL must run before any Doc_URL use, because it may replace Doc_URL with a
        ' randomly picked mirror. If that lookup fails, the previous Doc_URL is kept.
        getDocURL()

        Dim APPdfname As String
        Dim APDocname As String
        Dim APLink As String
        Dim mFile As String
        mFile = "Manual_" & My.Resources.String0459
        APPdfname = Application.UserAppDataPath & "\" & mFile & ".pdf"
        APDocname = Application.UserAppDataPath & "\" & mFile & ".doc"
        APLink = Doc_URL & "Manual_" & My.Resources.String0459 & ".pdf"
        myWebClient = New System.Net.WebClient()
        ' The version file is removed before downloading, so the INI read below can only see
        ' values from this download and never a leftover copy.
        Dim versionFile As String = Application.StartupPath & "\UptoDateVer.ini"
        If File.Exists(versionFile) Then
            File.SetAttributes(versionFile, FileAttributes.Normal)
            File.Delete(versionFile)
        End If

        If Not isInternetOK() Then
            ' OpenOtherFile reports failure through the shared NotOpened flag rather than a return
            ' value, so the flag is tested right after the call.
            OpenOtherFile(APPdfname)
            If NotOpened Then
                MsgBox(My.Resources.String0500, MsgBoxStyle.Information, My.Resources.String0011)
            End If
        Else
            Try
                myWebClient.DownloadFile(Doc_URL & "APVersion.txt", versionFile)
            Catch ex As Exception
                OpenOtherFile(APPdfname)
                If NotOpened Then
                    MsgBox(My.Resources.String0500, MsgBoxStyle.Information, My.Resources.String0011)
                End If
                Dim msg As String = ex.StackTrace & vbCrLf
                Dim Message As String = ex.Message
                Dim CallFrom As String = "main_918"
                ' Each handler passes a distinct call-site tag to collectErr, so logged errors can
                ' be traced to this exact catch block.
                collectErr(msg, Message, CallFrom)
                Exit Sub
            End Try
            ' The latest manual version is read from the downloaded file under a per-language key.
            ' An empty result, which is the default passed in, is treated as no manual version
            ' being published.
            UpToDateVer = GetINIKey("GARVOVIA", "Manual_" & My.Resources.String0459 & "Ver", "", versionFile)
            If UpToDateVer = "" Then
                MsgBox(My.Resources.String0531, MsgBoxStyle.Information, My.Resources.String0011)
            Else
                ' The local version is only compared when a local PDF exists. Otherwise control
                ' drops straight to ShowManual, which offers a first download.
                If File.Exists(APPdfname) Then
                    myVer = GetINIKey("GARVOVIA", "Manual_" & My.Resources.String0459 & "Ver", "0.0.0", RegPath)
                    For i As Integer = 0 To 1
                        UpToDateVer = Strings.Left(UpToDateVer, UpToDateVer.LastIndexOf("."c)) & "," & UpToDateVer.Substring(UpToDateVer.LastIndexOf("."c) + 1).PadLeft(3 * (i + 1) + i, "0"c)
                        myVer = Strings.Left(myVer, myVer.LastIndexOf("."c)) & "," & myVer.Substring(myVer.LastIndexOf("."c) + 1).PadLeft(3 * (i + 1) + i, "0"c)
                    Next
                    ' After padding, both strings are 11 characters long, so a plain string
                    ' comparison orders them numerically as long as each part fits its width. A
                    ' missing local version defaults to "0.0.0" and becomes "000,000,000".
                    UpToDateVer = UpToDateVer.PadLeft(11, "0"c)
                    myVer = myVer.PadLeft(11, "0"c)
                    If myVer < UpToDateVer Then
                        ' Resets the attributes of the settings file at RegPath, so that it is
                        ' writable when the download later records the new version.
                        File.SetAttributes(RegPath, FileAttributes.Normal)
                        If MsgBox(My.Resources.String0522, vbYesNo + vbQuestion, My.Resources.String0488) = vbYes Then
                            Try
                                ' The download form receives the target version through the
                                ' TextBox1 Tag and the file to fetch through TextBox1.Text (set in
                                ' DownloadManual).
                                frm_Download.TextBox1.Tag = UpToDateVer
                                DownloadManual(mFile)
                            Catch ex As Exception
                                MsgBox(My.Resources.String0531, MsgBoxStyle.Information, My.Resources.String0011)
                                Dim msg As String = ex.StackTrace & vbCrLf
                                Dim Message As String = ex.Message
                                Dim CallFrom As String = "main_919"
                                collectErr(msg, Message, CallFrom)
                                ' If starting the download fails, the handler still tries to open
                                ' the existing local manual instead of giving up.
                                GoTo ShowManual
                            End Try
                            ' After a download has been started, the handler leaves without
                            ' opening the old PDF, because the download form takes over from here.
                            Exit Sub
                        End If
                    End If
                End If
' This label is reached either by falling through (the local copy is current, or the user declined
' to update) or by the GoTo after a failed update attempt.
ShowManual:
                If File.Exists(APPdfname) Then
                    Try
                        ' Process.Start opens the PDF with whatever application the system
                        ' associates with the .pdf extension.
                        Process.Start(APPdfname)
                    Catch ex As Exception
                        MsgBox(My.Resources.String0538)
                        Dim msg As String = ex.StackTrace & vbCrLf
                        Dim Message As String = ex.Message
                        Dim CallFrom As String = "main_920"
                        collectErr(msg, Message, CallFrom)
                    End Try
                Else
                    ' No local manual exists here, so the prompt offers a fresh download, tagged
                    ' with the latest version read above.
                    If MsgBox(My.Resources.String0487, vbYesNo + vbQuestion, My.Resources.String0488) = vbYes Then
                        Try
                            frm_Download.TextBox1.Tag = UpToDateVer
                            DownloadManual(mFile)
                        Catch ex As Exception
                            MsgBox(My.Resources.String0531, MsgBoxStyle.Information, My.Resources.String0011)
                            Dim msg As String = ex.StackTrace & vbCrLf
                            Dim Message As String = ex.Message
                            Dim CallFrom As String = "main_921"
                            collectErr(msg, Message, CallFrom)
                            Exit Sub
                        End Try
                    End If
                End If
            End If
        End If
    End Sub


    Private Sub ts_Lincense_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Lincense.Click
        frm_ShowDoc.Width = 700
        frm_ShowDoc.Text = My.Resources.String0465
        ' The license page path is built from the License value plus the resource language suffix,
        ' so each edition and language pair needs a matching .htm file in the startup folder.
        frm_ShowDoc.FileName = Application.StartupPath & "\" & License & "_" & My.Resources.String0459 & ".htm"
        callForm(frm_ShowDoc, Me)
    End Sub

    Private Sub rightPanel_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles rightPanel.SplitterMoved
        ' The splitter height is remembered separately for each of the four data tabs, keyed by
        ' the activetab string. Moves made on any other tab value are ignored.
        Select Case activetab
            Case "0"
                upperPanelHeight0 = rightPanel.SplitterDistance
            Case "1"
                upperPanelHeight1 = rightPanel.SplitterDistance
            Case "2"
                upperPanelHeight2 = rightPanel.SplitterDistance
            Case "3"
                upperPanelHeight3 = rightPanel.SplitterDistance
        End Select
    End Sub


    Private Sub ts_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Help.Click
        ' The presence of a marker text file in the startup folder decides which dialog opens: the
        ' error-report dialog or the e-mail dialog.
        If File.Exists(Application.StartupPath & "\forGARVOVIA.txt") Then
            ' The second label sits lower for non-English languages (55 against 45) to leave more
            ' room for the first label's text.
            If Language = "en" Then
                ErrReport.Label1.Top = 5
                ErrReport.Label2.Top = 45
            Else
                ErrReport.Label1.Top = 5
                ErrReport.Label2.Top = 55
            End If
            ErrReport.Label1.Text = My.Resources.String0468
            ErrReport.Label2.Text = My.Resources.String0469
            ErrReport.ButtonRPT.Text = My.Resources.String0470
            ErrReport.ShowDialog()
        Else
            eMail.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Each submap-language handler follows the same pattern: it unchecks the other five language
    ''' items, generates that language's map page on first use, and then sets SubMapLang. The
    ''' clicked item's own check state is left to the menu item itself.
    ''' </summary>
    Private Sub ts_Sub_En_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Sub_En.Click '選單中選擇  English
        ts_Sub_De.Checked = False
        ts_Sub_Fr.Checked = False
        ts_Sub_Jp.Checked = False
        ts_Sub_Tw.Checked = False
        ts_Sub_Cn.Checked = False
        If Not File.Exists(Application.StartupPath & "\forEn.htm") Then
            ' The language page is generated only when missing. Once written, it is reused until
            ' something deletes it.
            HtmlDecode("En")
        End If
        SubMapLang = Google_En                     '切換主/子圖 英語
    End Sub

    Private Sub ts_Sub_De_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Sub_De.Click '選單中選擇  Deutsch 
        ts_Sub_En.Checked = False
        ts_Sub_Fr.Checked = False
        ts_Sub_Jp.Checked = False
        ts_Sub_Tw.Checked = False
        ts_Sub_Cn.Checked = False
        ' HtmlDecode reads "Garvovia" + "De" + ".rt" and writes "forDe.htm", the file tested just
        ' above.
        If Not File.Exists(Application.StartupPath & "\forDe.htm") Then
            HtmlDecode("De")
        End If
        SubMapLang = Google_De
    End Sub

    Private Sub ts_Sub_Fr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Sub_Fr.Click '選單中選擇  Francais
        ts_Sub_De.Checked = False
        ts_Sub_En.Checked = False
        ts_Sub_Jp.Checked = False
        ts_Sub_Tw.Checked = False
        ts_Sub_Cn.Checked = False
        ' When the encoded source for this language is absent, HtmlDecode exits quietly, and
        ' SubMapLang still changes below.
        If Not File.Exists(Application.StartupPath & "\forFr.htm") Then
            HtmlDecode("Fr")
        End If
        SubMapLang = Google_Fr
    End Sub

    Private Sub ts_Sub_Jp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Sub_Jp.Click '選單中選擇  日本 
        ts_Sub_De.Checked = False
        ts_Sub_Fr.Checked = False
        ts_Sub_En.Checked = False
        ts_Sub_Tw.Checked = False
        ts_Sub_Cn.Checked = False
        ' Same lazy generation as the other languages, here for the "Jp" page pair.
        If Not File.Exists(Application.StartupPath & "\forJp.htm") Then
            HtmlDecode("Jp")
        End If
        SubMapLang = Google_Jp
    End Sub

    Private Sub ts_Sub_TW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Sub_Tw.Click '選單中選擇  台灣 
        ts_Sub_De.Checked = False
        ts_Sub_Fr.Checked = False
        ts_Sub_Jp.Checked = False
        ts_Sub_En.Checked = False
        ts_Sub_Cn.Checked = False
        ' Same lazy generation, here for the "Tw" page pair.
        If Not File.Exists(Application.StartupPath & "\forTw.htm") Then
            HtmlDecode("Tw")
        End If
        SubMapLang = Google_Tw
    End Sub

    Private Sub ts_Sub_Cn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Sub_Cn.Click '選單中選擇  China
        ts_Sub_De.Checked = False
        ts_Sub_Fr.Checked = False
        ts_Sub_Jp.Checked = False
        ts_Sub_En.Checked = False
        ts_Sub_Tw.Checked = False
        ' Same lazy generation, here for the "Cn" page pair.
        If Not File.Exists(Application.StartupPath & "\forCn.htm") Then
            HtmlDecode("Cn")
        End If
        SubMapLang = Google_Cn
    End Sub


    Private Sub btnSortbyName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSortbyName.Click
        ' The sort mode is stored in SortFile before the redraw, because the list-filling routines
        ' read it when they rebuild the rows.
        SortFile = SortbyName
        btnSortbyTime.Checked = False
        btnSortbyName.Checked = True
        RedrawFileList()
    End Sub

    Private Sub btnSortbyTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSortbyTime.Click
        ' Mirrors the name-sort handler: the two toolbar buttons behave as a pair of radio
        ' buttons.
        SortFile = SortbyTime
        btnSortbyTime.Checked = True
        btnSortbyName.Checked = False
        RedrawFileList()
    End Sub


    ''' <summary>
    ''' Rebuilds the file list for whichever data tab is active by replaying that tab's selection
    ''' handler. Tab index 2 has no case, so nothing is redrawn there.
    ''' </summary>
    Private Sub RedrawFileList()
        ' Columns are created on demand, so a redraw before the list has been initialized still
        ' has columns to fill.
        If fileList.Columns.Count = 0 Then
            setFileColumn()
        End If
        Select Case TabDataCtrl.SelectedIndex
            Case 1    '按資料分類索引---------------------------------------
                ' Each branch runs only when its tree view has a selected node, because the
                ' handlers work from that selection.
                If TreeViewDir.SelectedNode IsNot Nothing Then
                    MyDirClick()
                End If
            Case 0    '按專案/地圖類別索引---------------------------------------------
                If TreeViewTopic.SelectedNode IsNot Nothing Then
                    ShowProjFile()
                End If
            Case 3    '資料搜尋----------------------------------------------------
                If TreeViewSearch.SelectedNode IsNot Nothing Then
                    TreeviewSearchClick()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Starts the manual download through the shared download form. It is identical to DownloadAP
    ''' except for the window title, and it re-checks connectivity first.
    ''' </summary>
    Private Sub DownloadManual(ByVal mFile As String)
        If Not isInternetOK() Then
            networkOK = False
            MsgBox(My.Resources.String0401, MsgBoxStyle.Question, My.Resources.String0402)
        Else
            ' The form reads the file name from TextBox1.Text and, as set by the callers, the
            ' version from TextBox1.Tag.
            frm_Download.TextBox1.Text = mFile
            frm_Download.Text = My.Resources.String0488
            callForm(frm_Download, Me)
        End If
    End Sub

    ''' <summary>
    ''' Starts an application download. Callers pass "iDiary4D" for a full package or "Minor" for a
    ''' smaller update.
    ''' </summary>
    Private Sub DownloadAP(ByVal mFile As String)
        If Not isInternetOK() Then
            networkOK = False
            MsgBox(My.Resources.String0401, MsgBoxStyle.Question, My.Resources.String0402)
        Else
            frm_Download.TextBox1.Text = mFile
            frm_Download.Text = My.Resources.String0524
            callForm(frm_Download, Me)
        End If
    End Sub


    ''' <summary>
    ''' Builds a map HTML page from an encoded resource file. The resource is read as code page 950
    ''' text, Base64-decoded through DataCode, and its API-key placeholder is replaced with the
    ''' current Gkey. Both "" and "OSM" write to "forHost.htm", so the Google and OSM base maps
    ''' share one output page, and whichever was decoded last wins.
    ''' </summary>
    Private Sub HtmlDecode(ByVal Str As String)
        Dim MyReader As StreamReader
        ' Without its encoded page file, no map page is written.
        If Not File.Exists(Application.StartupPath & "\Garvovia" & Str & ".rt") Then Exit Sub
        MyReader = New StreamReader((Application.StartupPath & "\Garvovia" & Str & ".rt"), System.Text.Encoding.GetEncoding(950))
        If Str = "" Or Str = "OSM" Then
            Str = "Host"
        End If
        ' The old page is deleted first because the writer below opens in append mode, and
        ' appending would otherwise stack two pages in one file.
        If File.Exists(Application.StartupPath & "\for" & Str & ".htm") Then
            File.Delete(Application.StartupPath & "\for" & Str & ".htm")
        End If
        Dim MyWriter As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(Application.StartupPath & "\for" & Str & ".htm" _
                                  , True)
        Dim mdata As String
        mdata = MyReader.ReadToEnd()
        Dim myDcode As New DataCode
        Dim myGenerate As String
        myGenerate = myDcode.Base64DeCode(mdata)
        ' Gkey must already be loaded (see getGkey), or the page is written with whatever Gkey
        ' holds at this moment.
        myGenerate = Replace(myGenerate, "YOUR_GOOGLE_MAPS_API_KEY", Gkey)          '20141015 new GoogleMap API Key
        MyWriter.Write(myGenerate)
        MyReader.Close()
        MyWriter.Close()
    End Sub

    ''' <summary>
    ''' Polls the base-map page. Once its locateX field holds a value, the handler sets the page's
    ''' searchTimeout field to 'true' through script.
    ''' </summary>
    Private Sub Timer5_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        Dim MyMapDoc As HtmlDocument = WebMap.Document  'WebMap是底圖，定時查詢地輕度值
        Dim MyGoogleDoc As HtmlDocument = WebGoogleMap.Document
        Dim SearchTV As String = MyMapDoc.All.Item("locateX").GetAttribute("value")
        If SearchTV <> "" Then
            runScript_doc("document.getElementById('searchTimeout').value='true';", "", False)
        End If
    End Sub

    ''' <summary>
    ''' Fetches a comma-separated list of document server URLs from Path_URL, with a 5-second
    ''' timeout, and picks one at random as Doc_URL.
    ''' </summary>
    Private Sub getDocURL()
        Dim RandomNum As Integer
        Dim myResponse As System.IO.Stream
        Dim Response As String = ""

        Dim myString() As String
        Dim myURL As String

        myURL = Path_URL
        Try
            Dim myRequest As WebRequest = WebRequest.Create(myURL)
            myRequest.Timeout = 5000
            Using myResponse2 As WebResponse = myRequest.GetResponse
                myResponse = myResponse2.GetResponseStream
                Using sr As New System.IO.StreamReader(myResponse, System.Text.Encoding.UTF8)
                    Response = sr.ReadToEnd
                End Using
            End Using
        Catch ex As Exception
            Dim msg As String = ex.StackTrace & vbCrLf
            Dim Message As String = ex.Message
            Dim CallFrom As String = "main_922"
            collectErr(msg, Message, CallFrom)

            ' On any network error, the failure is logged and Doc_URL keeps its previous value.
            Exit Sub
        End Try
        myString = Split(Response, ",", , Microsoft.VisualBasic.CompareMethod.Binary)
        ' Draws an index from 0 to 9. If the list has fewer entries than the index, for example 3
        ' URLs and a draw of 7, Doc_URL is left unchanged, so short lists mostly keep the old URL.
        RandomNum = Int(Rnd() * 10)
        If Not RandomNum > UBound(myString) Then
            Doc_URL = myString(RandomNum)
        End If
    End Sub

    ''' <summary>
    ''' Downloads the map API key into Gkey and, on success, stores it in the settings file at
    ''' RegPath.
    ''' </summary>
    Private Sub getGkey()       '抓取 Google Key
        Try
            Dim myRequest As WebRequest = WebRequest.Create(Gkey_URL)
            myRequest.Timeout = 10000
            ' Lets the UI process pending messages before the blocking request, which can wait up
            ' to 10 seconds.
            Application.DoEvents()
            Using myResponse As WebResponse = myRequest.GetResponse
                Dim myResponseStream As System.IO.Stream = myResponse.GetResponseStream
                Using sr As New System.IO.StreamReader(myResponseStream, System.Text.Encoding.UTF8)
                    Gkey = sr.ReadToEnd
                End Using
            End Using
        Catch ex As Exception
            ' On failure, Timer_GetGKey is armed to fire again in 2 seconds, and the key is not
            ' saved.
            Timer_GetGKey.Interval = 2000
            Timer_GetGKey.Enabled = True
            Dim msg As String = ex.StackTrace & vbCrLf
            Dim Message As String = ex.Message
            Dim CallFrom As String = "main_923"
            collectErr(msg, Message, CallFrom)

            Exit Sub
        End Try

        SetINIKey("GARVOVIA", "GKey", Gkey, RegPath)
    End Sub


    ''' <summary>
    ''' Returns the first entry of Internet Explorer's AcceptLanguage setting, for example "de-DE"
    ''' from "de-DE,en;q=0.5". When the key or value is absent, it falls back to "en-US", or to
    ''' "zh-TW" when Language is unset.
    ''' </summary>
    Private Function getIeMasterLanguage() As String
        Dim keyIeIn As Microsoft.Win32.RegistryKey
        Dim ieLanResult As String
        Dim ieLangSplit() As String
        Dim mLanguage As String

        keyIeIn = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\International", False)
        mLanguage = "en-US"   'Default--英文
        If Language = "" Then mLanguage = "zh-TW"  '未設定語系則為繁體中文
        If Not keyIeIn Is Nothing Then
            ieLanResult = keyIeIn.GetValue("AcceptLanguage")
            If ieLanResult <> "" Then
                ieLangSplit = Split(ieLanResult, ",")
                mLanguage = Trim(ieLangSplit(0))
            End If
            keyIeIn.Close()
        End If
        Return mLanguage
    End Function

    ''' <summary>
    ''' Switches the base map to OSM. The work runs only when the current map is not OSM, so
    ''' repeated clicks do nothing.
    ''' </summary>
    Private Sub ts_Map_OSM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Map_OSM.Click '改用 OSM 為底圖
        ts_Map_Google.Checked = False
        ts_SubMapLang.Visible = False
        btnLang.Visible = False
        If Not OSM Then
            ' A satellite view (MapType 1) is reset to the plain map and the toolbar buttons are
            ' swapped to match.
            If MapType = 1 Then
                btnSatMap.Visible = True
                btnMap.Visible = False
                MapType = 0
            End If
            HtmlDecode("OSM")
            ' OSM allows zoom down to 2 only. Any lower layer is raised to 2 before the page is
            ' loaded, and the trackbar is kept in step.
            TrackbarZoom.Minimum = 2
            Application.DoEvents()
            OSM = True
            ' googlemapURL is switched to MainMapLang for OSM. The Google handler reuses whatever
            ' googlemapURL holds at that point.
            googlemapURL = MainMapLang
            If Not isInternetOK() Then
                networkOK = False
                NetworkNotAvailable()
                NoConnection = True
            Else
                networkOK = True
                If MapLayer < 2 Then		'20121220
                    TrackbarZoom.Value = 2
                    MapLayer = 2
                End If
                ' The map page receives its center, its level (MapLayer plus mapLayerDiff), its
                ' size and the search point as query parameters.
                WebGoogleMap.Navigate(New Uri(googlemapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiff & "&width=" & MapWidth _
                     & "&height=" & MapHeight & "&lo_search=" & SearchX & "&la_search=" & SearchY))
            End If
            ' The map is reset and redrawn even when offline, so the picture box shows the state
            ' after the switch.
            ResetMap()
            WebToPicturebox()
        End If
    End Sub

    ''' <summary>
    ''' Switches back to the Google base map. This only runs when OSM is active, and it restores the
    ''' submap-language menu.
    ''' </summary>
    Private Sub ts_Map_Google_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_Map_Google.Click '改用 Google 為底圖
        ts_Map_OSM.Checked = False
        If OSM Then
            If MapType = 1 Then
                btnSatMap.Visible = True
                btnMap.Visible = False
                MapType = 0
            End If
            ts_SubMapLang.Visible = True
            ' The submap-language controls are enabled for every APVersion except "std", which
            ' shows the menu but disables it.
            If APVersion <> "std" Then
                ts_SubMapLang.Enabled = True
                btnLang.Visible = True
            Else
                ts_SubMapLang.Enabled = False
            End If
            HtmlDecode("")
            ' Google allows zoom level 1. chkTrackBarZoomValue then reconciles the trackbar with
            ' the new minimum.
            TrackbarZoom.Minimum = 1
            chkTrackBarZoomValue()
            Application.DoEvents()
            OSM = False
            If Not isInternetOK() Then
                networkOK = False
                NetworkNotAvailable()
                NoConnection = True
            Else
                networkOK = True
                WebGoogleMap.Navigate(New Uri(googlemapURL & "?lo=" & CenterX & "&la=" & CenterY & "&level=" & MapLayer + mapLayerDiff & "&width=" & MapWidth _
                      & "&height=" & MapHeight & "&lo_search=" & SearchX & "&la_search=" & SearchY))
            End If
            ResetMap()
            WebToPicturebox()
        End If
    End Sub


    ''' <summary>
    ''' Switches the displayed units and refreshes the map info with the current point, file and
    ''' selection counts, so the figures are redrawn in the chosen unit system.
    ''' </summary>
    Private Sub ts_SI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_SI.Click
        ts_USCS.Checked = False
        ts_SI.Checked = True
        ShowMapInfo(PointCount, FileCount, SelectedCount, SelectedFile)
    End Sub

    Private Sub ts_USCS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_USCS.Click
        ts_SI.Checked = False
        ts_USCS.Checked = True
        ShowMapInfo(PointCount, FileCount, SelectedCount, SelectedFile)
    End Sub

    ''' <summary>
    ''' Checks for a newer application version by comparing DesignVersion with the UptoDateVer key
    ''' in the downloaded version file. It then offers either to restart into a pending update or to
    ''' download a full or minor package.
    ''' </summary>
    Private Sub ts_CheckUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ts_CheckUpdate.Click
        Dim UpToDateVer As String
        Dim myVer As String
        Dim myWebClient As System.Net.WebClient
        myWebClient = New System.Net.WebClient()
        myVer = DesignVersion
        Dim versionFile As String = Application.StartupPath & "\UptoDateVer.ini"
        If File.Exists(versionFile) Then
            File.SetAttributes(versionFile, FileAttributes.Normal)
            File.Delete(versionFile)
        End If
        If Not isInternetOK() Then
            networkOK = False
            MsgBox(My.Resources.String0401, MsgBoxStyle.Question, My.Resources.String0402)
        Else
            ' getDocURL runs only after connectivity is confirmed here, unlike the manual handler,
            ' which calls it first.
            getDocURL()
            Try
                myWebClient.DownloadFile(Doc_URL & "APVersion.txt", versionFile)
            Catch ex As Exception
                MsgBox(My.Resources.String0500, MsgBoxStyle.Information, My.Resources.String0011)
                Dim msg As String = ex.StackTrace & vbCrLf
                Dim Message As String = ex.Message
                Dim CallFrom As String = "main_924"
                collectErr(msg, Message, CallFrom)
                Exit Sub
            End Try
            UpToDateVer = GetINIKey("GARVOVIA", "UptoDateVer", "", versionFile)
            If UpToDateVer = "" Then
                MsgBox(My.Resources.String0500, MsgBoxStyle.Information, My.Resources.String0011)
                Exit Sub
            End If
            '************ This part is for real version of releasing ******************
            For i As Integer = 0 To 1
                UpToDateVer = Strings.Left(UpToDateVer, UpToDateVer.LastIndexOf("."c)) & UpToDateVer.Substring(UpToDateVer.LastIndexOf("."c) + 1).PadLeft(4 * (i + 1), "0"c)
                myVer = Strings.Left(myVer, myVer.LastIndexOf("."c)) & myVer.Substring(myVer.LastIndexOf("."c) + 1).PadLeft(4 * (i + 1), "0"c)
            Next
            ' If a version at least as new as the latest has already been downloaded, no new
            ' download is offered. Instead, the user may close the app and let the next start
            ' apply it.
            If UpToDateVer <= GetINIKey("GARVOVIA", "APDownLoaded", "", RegPath) Then
                If MsgBox(My.Resources.String0534, vbYesNo + vbQuestion, My.Resources.String0527) = vbYes Then
                    ' StartUpdate is set before Me.Close, so the closing path can tell that an
                    ' update was requested.
                    StartUpdate = True
                    SetINIKey("GARVOVIA", "APDownLoaded", "", RegPath)   '開始更新，強迫下次啟動抓取最新版
                    SetINIKey("GARVOVIA", "APDownLoaded", "", PLRSPath)   ' the login's update check reads it there
                    Me.Close()
                End If
                Exit Sub
            End If
            ' With Option Strict Off, the two digit strings are subtracted as numbers. For
            ' example, "100020003" minus "100010009" equals 9994.
            If UpToDateVer - myVer > 0 Then
                If MsgBox(My.Resources.String0523, vbYesNo + vbQuestion, My.Resources.String0524) = vbYes Then   '更新
                    frm_Download.TextBox1.Tag = UpToDateVer

                    ' ******************* 在這裏比較版本差異 *******************
                    ' All files or only the minor version

                    If UpToDateVer - myVer > 999 Then
                        ' A gap above 999 means more than a small third-part change, so the full
                        ' package is fetched. For example, 1.2.3 against 1.2.1 gives a gap of 2
                        ' and selects "Minor".
                        DownloadAP("iDiary4D")
                    Else
                        DownloadAP("Minor")
                    End If
                End If
            Else
                MsgBox(My.Resources.String0525, MsgBoxStyle.Information, My.Resources.String0011)  '現時版本已是最新，無須更新(The latest version; please click Okay to close the software)
            End If
        End If
    End Sub

End Class
