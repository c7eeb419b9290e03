' Stand-in for the Windows Media Player ActiveX control (AxWMPLib / WMPLib): it opens an existing
' media file, reads its length with Debian's ffprobe, plays it on a clock (no picture or sound)
' and raises the end state (8) when the clock reaches the length.
Imports System.Diagnostics
Imports System.Windows.Forms

Namespace WMPLib

    Public Enum WMPOpenState
        wmposUndefined = 0
        wmposMediaOpen = 13
    End Enum

    Public Class IWMPControls
        Private ReadOnly clock As New Stopwatch
        Private startPosition As Double
        Friend duration As Double

        Public Sub play()
            clock.Start()
        End Sub

        Public Sub pause()
            clock.Stop()
        End Sub

        Friend Sub [stop]()
            clock.Reset()
            startPosition = 0
        End Sub

        Friend ReadOnly Property isPlaying As Boolean
            Get
                Return clock.IsRunning
            End Get
        End Property

        ''' <summary>Seconds from the start of the media, advancing while it plays.</summary>
        Public Property currentPosition As Double
            Get
                Return Math.Min(startPosition + clock.Elapsed.TotalSeconds, duration)
            End Get
            Set(value As Double)
                startPosition = value
                If clock.IsRunning Then clock.Restart() Else clock.Reset()
            End Set
        End Property
    End Class

End Namespace

Namespace AxWMPLib

    Public Class _WMPOCXEvents_PlayStateChangeEvent
        Public newState As Integer

        Public Sub New(newState As Integer)
            Me.newState = newState
        End Sub
    End Class

    Public Class _WMPOCXEvents_MediaErrorEvent
        Public pMediaObject As Object

        Public Sub New(pMediaObject As Object)
            Me.pMediaObject = pMediaObject
        End Sub
    End Class

    Public Class AxWindowsMediaPlayer
        Inherits Control

        Public Event PlayStateChange(sender As Object, e As _WMPOCXEvents_PlayStateChangeEvent)
        Public Event MediaError(sender As Object, e As _WMPOCXEvents_MediaErrorEvent)

        Public ReadOnly Property Ctlcontrols As New WMPLib.IWMPControls
        ''' <summary>
        ''' In this stub uiMode is only stored and changes nothing, unlike the real control, whose
        ''' visible controls follow it.
        ''' </summary>
        Public Property uiMode As String = "full"
        Public ReadOnly Property openState As WMPLib.WMPOpenState = WMPLib.WMPOpenState.wmposUndefined

        Private _url As String = ""
        Private WithEvents endTimer As New Timer With {.Interval = 50}

        Public Property URL As String
            Get
                Return _url
            End Get
            Set(value As String)
                ' Setting URL here only opens the file and leaves the clock stopped until play()
                ' is called. The real control, with its default autoStart setting, starts playing
                ' as soon as the URL is set.
                close()
                _url = If(value, "")
                If _url = "" Then Return
                If Not IO.File.Exists(_url) Then
                    RaiseEvent MediaError(Me, New _WMPOCXEvents_MediaErrorEvent(_url))
                    Return
                End If
                Ctlcontrols.duration = ProbeDuration(_url)
                _openState = WMPLib.WMPOpenState.wmposMediaOpen
                endTimer.Start()
            End Set
        End Property

        Public Sub close()
            endTimer.Stop()
            Ctlcontrols.stop()
            Ctlcontrols.duration = 0
            _openState = WMPLib.WMPOpenState.wmposUndefined
        End Sub

        Private Sub endTimer_Tick(sender As Object, e As EventArgs) Handles endTimer.Tick
            If Ctlcontrols.isPlaying AndAlso Ctlcontrols.currentPosition >= Ctlcontrols.duration Then
                endTimer.Stop()
                Ctlcontrols.pause()
                ' This stub only ever raises the ended state (8). The real control also reports
                ' states such as playing (3), paused (2) and stopped (1) as playback changes.
                RaiseEvent PlayStateChange(Me, New _WMPOCXEvents_PlayStateChangeEvent(8))
            End If
        End Sub

        Private Shared Function ProbeDuration(file As String) As Double
            Dim info As New ProcessStartInfo("ffprobe", "-v error -show_entries format=duration -of csv=p=0 """ & file.Replace("\", "/") & """")
            info.UseShellExecute = False
            info.RedirectStandardOutput = True
            Using probe As Process = Process.Start(info)
                Dim text As String = probe.StandardOutput.ReadToEnd()
                probe.WaitForExit()
                Dim seconds As Double
                Double.TryParse(text.Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, seconds)
                Return seconds
            End Using
        End Function
    End Class

End Namespace
