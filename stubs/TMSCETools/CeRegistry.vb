' Stand-in for TMSCETools' CeRegistry, the registry of a Pocket PC reached over ActiveSync. The
' Pocket PC is simulated by the folder named by the environment variable PPC_DEVICE_DIR (see the
' RAPI stand-in); its registry can be opened while that folder exists.
Imports System.IO

Namespace TMSCETools

    Public Class CeRegistry

        Public Sub Open()
            Dim sDevice As String = Environment.GetEnvironmentVariable("PPC_DEVICE_DIR")
            If sDevice = "" OrElse Not Directory.Exists(sDevice) Then Throw New IOException("No Pocket PC is connected.")
        End Sub

    End Class

End Namespace
