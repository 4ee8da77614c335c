' Stand-in for the Microsoft Excel interop assembly. Excel is a host program that is not present
' here: the workbook opens and its save does nothing, so no HTML copy is made and the viewer stays
' empty, but the code that asks for it runs on.

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlHtml = 44
    End Enum

    Public Class Workbook
        Public Sub SaveAs(ByVal Filename As Object, ByVal FileFormat As Object)
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly owner As Application

        Friend Sub New(ByVal owner As Application)
            Me.owner = owner
        End Sub

        Public Function Open(ByVal Filename As String) As Workbook
            owner.ActiveWorkbook = New Workbook
            Return owner.ActiveWorkbook
        End Function
    End Class

    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public Property ActiveWorkbook As Workbook

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public Sub Quit()
        End Sub
    End Class

End Namespace
