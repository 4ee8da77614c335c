Imports System.Windows.Forms
Imports Xunit

Public Class FormResourceTests

    ' Each window applies its texts and layout from its resources when it is made; a missing or
    ' broken resource stops it from opening.
    <Fact>
    Public Sub EveryWindowIsMadeFromItsResources()
        Dim failed As New List(Of String)
        For Each t In GetType(iDiary4D.frm_main).Assembly.GetTypes()
            If Not GetType(Form).IsAssignableFrom(t) OrElse t.IsAbstract OrElse t.GetConstructor(Type.EmptyTypes) Is Nothing Then Continue For
            Try
                Dim f = CType(Activator.CreateInstance(t), Form)
                f.Dispose()
            Catch ex As Exception When TypeOf If(ex.InnerException, ex) Is Resources.MissingManifestResourceException _
                    OrElse If(ex.InnerException, ex).StackTrace.Contains("ApplyResources")
                failed.Add(t.Name & ": " & If(ex.InnerException, ex).ToString)
            Catch ex As Exception
                ' Other failures belong to the window's own start (a chart, data it expects first).
            End Try
        Next
        Assert.True(failed.Count = 0, String.Join(vbLf, failed))
    End Sub
End Class
