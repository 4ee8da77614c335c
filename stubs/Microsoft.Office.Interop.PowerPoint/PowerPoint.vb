' Stand-in for the Microsoft PowerPoint interop assembly. PowerPoint is a host program that is not
' present here: the presentation opens and its save does nothing, so no HTML copy is made and the
' viewer stays empty, but the code that asks for it runs on.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpSaveAsFileType
        ppSaveAsHTML = 12
    End Enum

    Public Class Presentation
        Public Sub SaveAs(ByVal FileName As String, ByVal FileFormat As PpSaveAsFileType)
        End Sub

        Public Sub Close()
        End Sub
    End Class

    Public Class Presentations
        Public Function Open(ByVal FileName As String, ByVal [ReadOnly] As MsoTriState, ByVal Untitled As MsoTriState, ByVal WithWindow As MsoTriState) As Presentation
            Return New Presentation
        End Function
    End Class

    Public Class Application
        Public ReadOnly Property Presentations As New Presentations

        Public Sub Quit()
        End Sub
    End Class

End Namespace
