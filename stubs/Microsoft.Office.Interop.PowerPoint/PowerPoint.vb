' Stand-in for the Microsoft PowerPoint interop assembly. PowerPoint is a host program that is not
' present here: starting it fails as it does on a PC without Office (class not registered), so the
' code takes its own error path and no presentation is converted.
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint

    Public Enum PpSaveAsFileType
        ppSaveAsHTML = 12
    End Enum

    Public Interface Presentation
        Sub SaveAs(ByVal FileName As String, ByVal FileFormat As PpSaveAsFileType)
        Sub Close()
    End Interface

    Public Interface Presentations
        Function Open(ByVal FileName As String, ByVal [ReadOnly] As MsoTriState, ByVal Untitled As MsoTriState, ByVal WithWindow As MsoTriState) As Presentation
    End Interface

    Public Class Application
        Public ReadOnly Property Presentations As Presentations

        Public Sub New()
            Throw New COMException("Microsoft PowerPoint is not installed.", &H80040154)
        End Sub

        Public Sub Quit()
        End Sub
    End Class

End Namespace
