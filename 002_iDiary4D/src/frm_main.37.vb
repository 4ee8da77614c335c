' Finds the GPS record whose timestamp equals the given time in that year's table, then converts
' its X/Y offset from the map centre into pixels and shows the time, shifted into the chosen time
' zone, in a label at that spot.
Imports iDiary4D.Module1
Imports System.Security.Cryptography
Imports System.Data.SQLite
Imports System.Web
Imports UsbLibrary
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.Win32
Imports System.Drawing.Imaging

Partial Public Class frm_main
    Inherits System.Windows.Forms.Form

    Sub showGPSTxt(ByVal gpstime)
        Dim dt As DataTable
        Dim sqlGPS As String
        ' The first four characters of the sortable date are the year, so 2015-03-01T08:00:00
        ' reads from table gpsdata2015.
        Dim tn As String = CDate(gpstime).ToString("s").Substring(0, 4)
        ' Only an exact match to the second is found; with no row the label is left unchanged.
        sqlGPS = "select * from gpsdata" & tn & " where GPSTime='" & CDate(gpstime).ToString("s") & "'"
        dt = UDB_ExecuteSQL(sqlGPS)
        If dt.Rows.Count > 0 Then
            lblGPSTimeInfo.Visible = False
            Dim tmpx, tmpy As Integer
            If MapComp = "map" Then
                tmpx = MapWidth / 2 - PIC_Size / 2 + (dt.Rows(0)("X") - CenterX) * 1024 / pWidth(MapLayer)
                tmpy = MapHeight / 2 - PIC_Size / 2 - (dt.Rows(0)("Y") - CenterY) * 1024 / pWidth(MapLayer)
            Else
                tmpx = MapWidth / 2 - PIC_Size / 2 + (dt.Rows(0)("X") - CenterX) * 1024 / pGWidth(MapLayer + mapLayerDiff)
                ' Screen Y grows downward, so a northward offset is subtracted and a southward one
                ' added.
                If dt.Rows(0)("Y") - CenterY >= 0 Then
                    tmpy = MapHeight / 2 - PIC_Size / 2 - DegreeToPixel(MapLayer, CenterY, dt.Rows(0)("Y") - CenterY, "N")
                Else
                    tmpy = MapHeight / 2 - PIC_Size / 2 + DegreeToPixel(MapLayer, CenterY, CenterY - dt.Rows(0)("Y"), "S")
                End If

            End If

            Try
                lblGPSTimeInfo.AutoSize = True
                ' Points within 120 pixels of the right edge get their label placed to the left so
                ' it stays visible.
                If tmpx > WebMap.Width - 120 Then
                    lblGPSTimeInfo.Left = tmpx - 108
                Else
                    lblGPSTimeInfo.Left = tmpx + 15
                End If

                Dim dt1 As DateTime
                dt1 = CDate(dt.Rows(0)("GPSTime"))
                ' Type 0 shifts every point by the local zone; otherwise each record's own
                ' TimeZone column is used.
                If intTimeZoneType = 0 Then
                    dt1 = dt1.AddHours(dblLocalTimeZone)
                Else
                    dt1 = dt1.AddHours(dt.Rows(0)("TimeZone"))
                End If
                lblGPSTimeInfo.Top = tmpy
                lblGPSTimeInfo.Text = Format(dt1, "yyyy/MM/dd HH:mm:ss")
                lblGPSTimeInfo.Visible = True
                Application.DoEvents()

            Catch ex As Exception
                Dim strErr As String = ex.StackTrace + vbNewLine
                Dim errMsg As String = ex.Message
                Dim errLoc As String = "main_089"
                collectErr(strErr, errMsg, errLoc)
            End Try

        End If
    End Sub
End Class
