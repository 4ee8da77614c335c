' Stand-in for UsbLibrary, the USB HID port component that watches for the GPS logger (vendor
' 0x8638, product 0x0100). No USB device can be reached here; the logger itself is simulated by the
' PTRDownloaderEXE stand-in (PTR_DEVICE_DIR), and the code only sets the ids of this port.
Imports System.ComponentModel

Namespace UsbLibrary

    Public Class UsbHidPort
        Inherits Component

        Public Property VendorId As Integer
        Public Property ProductId As Integer

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

    End Class

    Public Class DataRecievedEventArgs
        Inherits EventArgs
    End Class

End Namespace
