' Stand-in for the Windows Media Player ActiveX control (AxWMPLib) and its type library (WMPLib),
' which cannot be hosted here. The control plays nothing to the screen: it keeps the URL, the
' settings and a play position that advances with the clock (times the rate) while playing; the
' duration of the media is read from the file with ffprobe (FFmpeg).
Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms

Namespace AxWMPLib

    Public Delegate Sub _WMPOCXEvents_MouseDownEventHandler(ByVal sender As Object, ByVal e As _WMPOCXEvents_MouseDownEvent)
    Public Delegate Sub _WMPOCXEvents_MouseMoveEventHandler(ByVal sender As Object, ByVal e As _WMPOCXEvents_MouseMoveEvent)

    Public Class _WMPOCXEvents_MouseDownEvent
    End Class

    Public Class _WMPOCXEvents_MouseMoveEvent
    End Class

    Public Class AxWindowsMediaPlayer
        Inherits Control
        Implements ISupportInitialize

        Public Event MouseDownEvent As _WMPOCXEvents_MouseDownEventHandler
        Public Event MouseMoveEvent As _WMPOCXEvents_MouseMoveEventHandler

        ' Designers set the saved state of the ActiveX control here; it has no use without one.
        Public Property OcxState As Object

        Public ReadOnly Property settings As WMPLib.IWMPSettings
        Public ReadOnly Property Ctlcontrols As WMPLib.IWMPControls

        Public Sub New()
            Ctlcontrols = New WMPLib.IWMPControls
            settings = Ctlcontrols.Settings
        End Sub

        Public ReadOnly Property currentMedia As WMPLib.IWMPMedia
            Get
                Return Ctlcontrols.Media
            End Get
        End Property

        ' A new URL stops the current media; it starts playing at once when autoStart is set.
        Public Property URL As String
            Get
                Return Ctlcontrols.Media.sourceURL
            End Get
            Set(ByVal value As String)
                Ctlcontrols.stop()
                Ctlcontrols.Media = New WMPLib.IWMPMedia(value & "")
                If settings.autoStart Then Ctlcontrols.play()
            End Set
        End Property

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            RaiseEvent MouseDownEvent(Me, New _WMPOCXEvents_MouseDownEvent)
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            RaiseEvent MouseMoveEvent(Me, New _WMPOCXEvents_MouseMoveEvent)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace

Namespace WMPLib

    Public Class IWMPSettings
        Private ReadOnly oControls As IWMPControls
        Private dblRate As Double = 1

        Public autoStart As Boolean = True

        Friend Sub New(ByVal controls As IWMPControls)
            oControls = controls
        End Sub

        ' The position reached so far is kept, so the new rate counts from now on.
        Public Property rate As Double
            Get
                Return dblRate
            End Get
            Set(ByVal value As Double)
                oControls.Rebase()
                dblRate = value
            End Set
        End Property
    End Class

    Public Class IWMPMedia
        Friend ReadOnly sourceURL As String
        Private dblDuration As Double = -1

        Friend Sub New(ByVal url As String)
            sourceURL = url
        End Sub

        ' Seconds; 0 while unknown, as the player reports for a media it cannot open.
        Public ReadOnly Property duration As Double
            Get
                If dblDuration < 0 Then
                    dblDuration = 0
                    If sourceURL <> "" Then
                        Try
                            Dim oInfo As New ProcessStartInfo("ffprobe", "-v quiet -show_entries format=duration -of csv=p=0 """ & sourceURL.Replace("\"c, Path.DirectorySeparatorChar) & """")
                            oInfo.UseShellExecute = False
                            oInfo.RedirectStandardOutput = True
                            oInfo.CreateNoWindow = True
                            Using oProc As Process = Process.Start(oInfo)
                                Double.TryParse(oProc.StandardOutput.ReadToEnd.Trim, NumberStyles.Float, CultureInfo.InvariantCulture, dblDuration)
                                oProc.WaitForExit()
                            End Using
                        Catch ex As Win32Exception
                            ' No ffprobe on this machine: the duration stays unknown.
                        End Try
                    End If
                End If
                Return dblDuration
            End Get
        End Property
    End Class

    Public Class IWMPControls
        Friend ReadOnly Settings As IWMPSettings
        Friend Media As New IWMPMedia("")
        Private ReadOnly oClock As New Stopwatch
        Private dblStart As Double = 0

        Friend Sub New()
            Settings = New IWMPSettings(Me)
        End Sub

        ' Seconds from the start of the media. At the end the media stops and goes back to 0.
        Public ReadOnly Property currentPosition As Double
            Get
                Dim dblPosition As Double = dblStart + oClock.Elapsed.TotalSeconds * Settings.rate
                If oClock.IsRunning AndAlso Media.duration > 0 AndAlso dblPosition >= Media.duration Then
                    [stop]()
                    Return 0
                End If
                Return dblPosition
            End Get
        End Property

        Public Sub play()
            If Media.sourceURL <> "" Then oClock.Start()
        End Sub

        Public Sub pause()
            dblStart = currentPosition
            oClock.Reset()
        End Sub

        Public Sub [stop]()
            oClock.Reset()
            dblStart = 0
        End Sub

        Friend Sub Rebase()
            dblStart = currentPosition
            If oClock.IsRunning Then oClock.Restart()
        End Sub
    End Class

End Namespace
