' Stand-in for the Microsoft Word interop assembly. Word is a host program that is not present
' here: starting it fails as it does on a PC without Office (class not registered), so the code
' takes its own error path and no document is converted.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Word

    Public Enum WdSaveFormat
        wdFormatHTML = 8
    End Enum

    Public Interface Document
        Sub SaveAs(ByVal FileName As Object, ByVal FileFormat As Object)
    End Interface

    Public Interface Documents
        Function Open(ByVal FileName As Object) As Document
    End Interface

    Public Class Application
        Public ReadOnly Property Documents As Documents
        Public ReadOnly Property ActiveDocument As Document

        Public Sub New()
            Throw New COMException("Microsoft Word is not installed.", &H80040154)
        End Sub

        Public Sub Quit()
        End Sub
    End Class

End Namespace
