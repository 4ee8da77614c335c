Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' What the tests share: a fresh copy of the program's data beside it, and the answers given to the
''' message boxes that the program's own code shows while a test drives it.
''' </summary>
Public Module TestSupport

    ''' <summary>Texts of the message boxes shown since the last Answer call ("caption|text").</summary>
    Public Shown As New List(Of String)

    Private answers As New Queue(Of String)
    Private WithEvents watcher As Timer

    ''' <summary>Puts the program's data back as a new installation has it, with no user logged in.</summary>
    Public Sub FreshInstall()
        Dim dir = Application.StartupPath
        If Directory.Exists(Path.Combine(dir, "User")) Then
            For Each f In Directory.GetFiles(Path.Combine(dir, "User"), "*", SearchOption.AllDirectories)
                File.SetAttributes(f, FileAttributes.Normal)
            Next
            Directory.Delete(Path.Combine(dir, "User"), True)
        End If
        For Each db In {"SysDB.db", "UserDB.db"}
            If File.Exists(Path.Combine(dir, db)) Then File.SetAttributes(Path.Combine(dir, db), FileAttributes.Normal)
            File.Copy(Path.Combine(dir, "template", db), Path.Combine(dir, db), True)
        Next
        iDiary4D.Module1.connSysDB.Close()
        iDiary4D.Module1.connUserDB.Close()
        iDiary4D.Module1.UserID = ""
    End Sub

    ''' <summary>
    ''' Answers the next message boxes, in order, by clicking the button with that text ("OK", "Yes",
    ''' "No", "Cancel"); boxes beyond these are answered with their first button.
    ''' </summary>
    Public Sub Answer(ParamArray buttons() As String)
        Shown.Clear()
        answers = New Queue(Of String)(buttons)
        If watcher Is Nothing Then
            watcher = New Timer With {.Interval = 100}
            watcher.Start()
        End If
    End Sub

    Private Sub watcher_Tick(sender As Object, e As EventArgs) Handles watcher.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType.Name <> "MessageBoxForm" OrElse Not f.Visible Then Continue For
            Dim field = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Shown.Add(f.Text & "|" & CStr(field?.GetValue(f)))
            Dim wanted = If(answers.Count > 0, answers.Dequeue(), Nothing)
            Dim buttons = f.Controls.OfType(Of Button).ToList()
            Dim b = buttons.FirstOrDefault(Function(x) wanted IsNot Nothing AndAlso x.Text.Replace("&", "") = wanted)
            If b Is Nothing Then b = buttons.FirstOrDefault()
            b?.PerformClick()
        Next
    End Sub
End Module
