' Module-wide state for track and history handling, namely time bounds, two PLRS_TrackData lists
' and flags, readable and replaceable from anywhere in the project since module members are
' shared.
imports System.Data.SqlClient
imports System.Data.OleDB
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Resources
Imports System.Reflection
imports TabControlEX
Imports System.Collections.Generic
imports Microsoft.Win32
Imports OpenNETCF.IO

Imports UsbLibrary
Imports UsbLibrary.UsbHid
imports System.IO.Ports

Imports Microsoft.WindowsAPICodePack.Dialogs
Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip

Partial Module ModulePTR
    Public startT As DateTime
    ''' <summary>
    ''' Declared without bounds, this array and the next stay Nothing until some code allocates
    ''' them.
    ''' </summary>
    Public NewHistoryStartTime() As DateTime
    Public NewHistoryEndTime() As DateTime
    Public IfOverWrite As Integer

    Public historyStartTime As DateTime
    Public historyEndTime As DateTime
    Public historyStartRecTime As DateTime
    Public historyEndRecTime As DateTime

    ''' <summary>
    ''' Both lists start as empty lists rather than Nothing when the module initializes.
    ''' </summary>
    Public LogDataList As New List(Of PLRS_TrackData)
    Public TrackDataList As New List(Of PLRS_TrackData)
    Public focusGPSIDTmp As String = ""
    Public onlyValid As Boolean = False
    Public delString As String = ""
    Public DoAll As Integer = 0

End Module
