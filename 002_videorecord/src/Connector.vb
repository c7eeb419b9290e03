' Exposes a COM-visible control object that registers itself in the Running Object Table so other
' processes can find it, and turns their calls into posted key messages for the overlay window
' whose handle is held in overlayHwnd. Commands do nothing until other code stores that handle.
' Results come back through shared state: the public fields here, which other code writes, and
' CaptureControl members that both these calls and the overlay read. The constructor registers the
' object and Dispose revokes it, so Dispose must be called to drop the table entry.
Imports System.Runtime.InteropServices

<ComVisible(True), _
ClassInterface(ClassInterfaceType.None)> _
Public Class Connector
    Implements IConnector

    ''' <summary>
    ''' Cookie from the table registration; zero means not registered, so a second Dispose call does
    ''' nothing.
    ''' </summary>
    Private myCookie As Integer
    Private hook As ROTHook = New ROTHook
    Public overlayHwnd As IntPtr = IntPtr.Zero
    Public paramsShown As Boolean = False
    Public paramsResultOK As Boolean = False
    Public recordedFileName As String


    Public Sub New()
        modDebug.add2LogFile("videorecord", "new Connector")
        ' The item's display name becomes "!{videorecord.Connector}", the same form
        ' ROTHook.GetObjectByClassID looks up.
        myCookie = hook.AddToROT(Me, "videorecord.Connector")
    End Sub

    Public Sub Dispose()
        modDebug.add2LogFile("videorecord", "Connector.Dispose")
        hook.RemoveFromROT(myCookie)
        ' RemoveFromROT only clears its own by-value copy of the cookie, so the field is reset
        ' here.
        myCookie = 0
    End Sub

    ''' <summary>
    ''' Messages are posted, not sent, so this returns before the overlay handles them; the callback
    ''' handle travels as each message's lParam.
    ''' </summary>
    Private Sub SendKeyCommand(Key As Integer, Optional CallbackHwnd As Integer = 0)
        modDebug.add2LogFile("videorecord", "Connector.SendKeyCommand", Key, CInt(overlayHwnd))
        If overlayHwnd <> IntPtr.Zero Then
            ' Key down is posted before key up, and codes are offset by 65280, so 73 arrives as
            ' 65353.
            Main.PostMessage(overlayHwnd, Main.WM_KEYDOWN, Key + 65280, CallbackHwnd)
            Main.PostMessage(overlayHwnd, Main.WM_KEYUP, Key + 65280, CallbackHwnd)
        End If
    End Sub

    Public Function ShowParams() As Boolean Implements IConnector.ShowParams
        SendKeyCommand(73)
        ' The pause gives the overlay time to raise paramsShown; the loop then blocks the caller,
        ' with no timeout, until it is cleared.
        Threading.Thread.Sleep(200)
        Do While paramsShown = True
            Threading.Thread.Sleep(50)
        Loop
        ' paramsResultOK is read only after paramsShown is cleared, so it holds the value written
        ' by the code that cleared it.
        ShowParams = paramsResultOK
        modDebug.add2LogFile("videorecord", "Connector.ShowParams", paramsResultOK)
    End Function

    Public Sub StartRecord(ByVal CallbackHWnd As Integer) Implements IConnector.StartRecord
        If overlayHwnd <> IntPtr.Zero Then
            SendKeyCommand(82, CallbackHWnd)
            ' Keeps the overlay topmost without moving or resizing it.
            Main.SetWindowPos(overlayHwnd, Main.HWND_TOPMOST, 0, 0, 0, 0, Main.TOPMOST_FLAGS)
        End If
    End Sub

    Public Sub Pause() Implements IConnector.Pause
        If overlayHwnd <> IntPtr.Zero Then
            SendKeyCommand(80)
            Main.SetWindowPos(overlayHwnd, Main.HWND_TOPMOST, 0, 0, 0, 0, Main.TOPMOST_FLAGS)
        End If
    End Sub

    Public Sub StopRecord() Implements IConnector.StopRecord
        SendKeyCommand(83)
    End Sub

    Public Sub Quit() Implements IConnector.Quit
        modDebug.add2LogFile("videorecord", "Connector.Quit", CaptureControl.quitNotPossible)
        ' Blocks, with no timeout, for as long as CaptureControl reports that quitting is not yet
        ' possible.
        Do While CaptureControl.quitNotPossible = True
            Threading.Thread.Sleep(50)
        Loop
        SendKeyCommand(81)
    End Sub

    Public Sub Play(Optional CallbackHWnd As Integer = 0, Optional fromMs As Integer = 0, Optional toMs As Integer = -1) Implements IConnector.Play
        ' The file and range are written to CaptureControl before the key is posted, so they are
        ' in place when the overlay handles it; toMs defaults to -1.
        If Not IsNothing(CaptureControl.imposedFinalName) Then
            CaptureControl.lastRecord = CaptureControl.imposedFinalName
        End If
        CaptureControl.playFromMs = fromMs
        CaptureControl.playToMs = toMs
        SendKeyCommand(76, CallbackHWnd)
    End Sub

    Public Function RecordPosition() As Integer Implements IConnector.RecordPosition
        Return CaptureControl.GetRecordDuration()
    End Function

    Public Sub FileToRecord(value As String) Implements IConnector.FileToRecord
        modDebug.add2LogFile("videorecord", "Connector.FileToRecord", value)
        CaptureControl.imposedFinalName = value
    End Sub

    Public Function RecordedFile() As String Implements IConnector.RecordedFile
        Return Me.recordedFileName
    End Function

    Public Function RecordedIsVideo() As Boolean Implements IConnector.RecordedIsVideo
        ' True only when a video stream is present and the user also asked for video.
        Return CaptureControl.isVideoPresent And CaptureControl.userWantsVideo
    End Function

    Public Function VideoWidth() As Integer Implements IConnector.VideoWidth
        ' Width and height fall back to 0 when no video is present.
        Return IIf(CaptureControl.isVideoPresent, CaptureControl.videoResolution.Width, 0)
    End Function

    Public Function VideoHeight() As Integer Implements IConnector.VideoHeight
        Return IIf(CaptureControl.isVideoPresent, CaptureControl.videoResolution.Height, 0)
    End Function

    Public Function WindowHandle() As Integer Implements IConnector.WindowHandle
        Return overlayHwnd
    End Function
End Class
