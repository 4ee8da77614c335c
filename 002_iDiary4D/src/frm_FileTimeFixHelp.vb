''' <summary>
''' An empty form class that declares no fields, methods or handlers.
''' </summary>
Public Class frm_FileTimeFixHelp

End Class
