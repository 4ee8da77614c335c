' Stand-in for the Microsoft Word interop assembly. Word is a host program that is not present
' here: the document opens and its save does nothing, so no HTML copy is made and the viewer stays
' empty, but the code that asks for it runs on.

Namespace Microsoft.Office.Interop.Word

    Public Enum WdSaveFormat
        wdFormatHTML = 8
    End Enum

    Public Class Document
        Public Sub SaveAs(ByVal FileName As Object, ByVal FileFormat As Object)
        End Sub
    End Class

    Public Class Documents
        Private ReadOnly owner As Application

        Friend Sub New(ByVal owner As Application)
            Me.owner = owner
        End Sub

        Public Function Open(ByVal FileName As Object) As Document
            owner.ActiveDocument = New Document
            Return owner.ActiveDocument
        End Function
    End Class

    Public Class Application
        Public ReadOnly Property Documents As Documents
        Public Property ActiveDocument As Document

        Public Sub New()
            Documents = New Documents(Me)
        End Sub

        Public Sub Quit()
        End Sub
    End Class

End Namespace
