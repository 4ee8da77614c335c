Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

Public Class StartupTests

    ' Runs Startup as the program does: its Load reads the note and shows the Message dialog,
    ' which the timer reads and closes with its OK button.
    Private Function ShownText(note As String) As String
        File.WriteAllText(Path.GetTempPath & "RITINote.txt", note, Encoding.UTF8)
        Dim shown As String = Nothing
        Dim dialog As Form = Nothing
        Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If TypeOf f Is Global.Message.Message AndAlso f.Visible Then
                                       t.Stop()
                                       dialog = f
                                       shown = f.Controls("Label1").Text
                                       CType(f.Controls("OK_Button"), Button).PerformClick()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Dim s As New Global.Message.Startup
        s.Show()
        t.Dispose()
        ' A closed dialog is kept for reuse; disposing it lets the next run build it anew.
        If dialog IsNot Nothing Then dialog.Dispose()
        File.Delete(Path.GetTempPath & "RITINote.txt")
        Return shown
    End Function

    <Fact>
    Public Sub EnglishNoteShowsEnglishTextAndOtherNoteTheNeutralOne()
        Dim saved = Thread.CurrentThread.CurrentUICulture
        Try
            Dim english = ShownText("lang_en" & vbCrLf & "x")
            Assert.Contains("restart the program", english)
            Dim neutral = ShownText("lang_tw" & vbCrLf & "x")
            Assert.NotNull(neutral)
            Assert.NotEqual(english, neutral)
            Assert.Contains("重新啟動", neutral)
        Finally
            Thread.CurrentThread.CurrentUICulture = saved
        End Try
    End Sub
End Class
