' Stand-in for OpenNETCF's desktop RAPI, the ActiveSync link to a Pocket PC. No Pocket PC can be
' connected here, so this one links to a simulated Pocket PC: the folder named by the environment
' variable PPC_DEVICE_DIR, which stands for the device's file system ("\My Documents\a.txt" is
' My Documents/a.txt in that folder). The device is present while that folder exists.
Imports System.IO

Namespace OpenNETCF.Desktop.Communication

    Public Class RAPI

        Public ReadOnly Property DevicePresent As Boolean
            Get
                Return Environment.GetEnvironmentVariable("PPC_DEVICE_DIR") <> "" AndAlso Directory.Exists(Environment.GetEnvironmentVariable("PPC_DEVICE_DIR"))
            End Get
        End Property

        Public Sub Connect()
            If Not DevicePresent Then Throw New IOException("No Pocket PC is connected.")
        End Sub

        ' Copies a file of the device (a device path such as "\My Documents\GPS.txt") to this PC.
        Public Sub CopyFileFromDevice(ByVal LocalFileName As String, ByVal RemoteFileName As String, Optional ByVal Overwrite As Boolean = False)
            Connect()
            File.Copy(Path.Combine(Environment.GetEnvironmentVariable("PPC_DEVICE_DIR"), RemoteFileName.TrimStart("\"c).Replace("\"c, Path.DirectorySeparatorChar)), LocalFileName, Overwrite)
        End Sub

    End Class

End Namespace
