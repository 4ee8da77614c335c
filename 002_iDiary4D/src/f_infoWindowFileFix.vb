''' <summary>
''' The file viewer of frm_FileTimeFix: f_InfoWindow stepping through frm_FileTimeFix's file list
''' instead of the main window's.
''' </summary>
Public Class f_infoWindowFileFix
    Inherits f_InfoWindow

    Public Sub New()
        MyBase.New()
        ' The inherited designer code names the window f_InfoWindow. callForm and IsOpen find
        ' windows by name, so this one gets its own.
        Me.Name = "f_infoWindowFileFix"
    End Sub

    Protected Overrides ReadOnly Property fileList() As ListView
        Get
            Return frm_FileTimeFix.filelist
        End Get
    End Property
End Class
