' Stand-in for the Microsoft Excel interop assembly. Excel is a host program that is not present
' here: starting it fails as it does on a PC without Office (class not registered), so the code
' takes its own error path and no workbook is converted.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlHtml = 44
    End Enum

    Public Interface Workbook
        Sub SaveAs(ByVal Filename As Object, ByVal FileFormat As Object)
    End Interface

    Public Interface Workbooks
        Function Open(ByVal Filename As String) As Workbook
    End Interface

    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property ActiveWorkbook As Workbook

        Public Sub New()
            Throw New COMException("Microsoft Excel is not installed.", &H80040154)
        End Sub

        Public Sub Quit()
        End Sub
    End Class

End Namespace
