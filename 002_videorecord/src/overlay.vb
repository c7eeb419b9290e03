' Shows a draggable capture overlay form that hosts a Windows Media Player control, and takes
' remote commands through posted WM_KEYDOWN messages. MyNativeWindowListener attaches to the
' form's window handle once it exists, creates the Connector, and turns each wParam code into a
' CaptureControl call. Some commands store a caller window handle in CaptureControl.callBackHwnd.
' Playback end, a media error or the play timer reaching CaptureControl.playToMs each post key 76
' to that handle and then clear it, so each request is answered at most once.
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports WMPLib

Public Class Overlay
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Holds the negated grab point in form coordinates, set on mouse down and used while dragging.
	''' </summary>
	Private mouse_offset As Point
	Private nwl As MyNativeWindowListener

	Public mediaPlayer As AxWMPLib.AxWindowsMediaPlayer
	Public mediaPlayerId As Integer

	Friend Sub ApplicationActivated(ByVal ApplicationActivated As Boolean)
		'to prevent the using of the default WndProc mecanism of VB
	End Sub

	Sub New()
		' Cet appel est requis par le concepteur.
		InitializeComponent()
		' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
		Me.Text = StringManager.getString("recordWindowTitle")
		' The listener is created before the handle exists, so it receives the HandleCreated
		' event.
		nwl = New MyNativeWindowListener(Me)

		mediaPlayer = New AxWMPLib.AxWindowsMediaPlayer()
		mediaPlayer.CreateControl()
		mediaPlayer.Width = previewPanel.Width

		AddHandler mediaPlayer.PlayStateChange, AddressOf mediaPlayer_PlayStateChange
		AddHandler mediaPlayer.MediaError, AddressOf mediaPlayer_MediaError

		Me.Controls.Add(mediaPlayer)
		AddHandler Me.MouseDown, AddressOf Overlay_MouseDown
	End Sub

	Private Sub Overlay_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
		If e.Button = MouseButtons.Left Then
			Dim tmp As Point = MousePosition
			' MousePosition is in screen coordinates. Grabbing at (30,10) with the cursor at
			' (500,300) moves the form to (470,290); CaptureControl is then given the same
			' position.
			tmp.Offset(mouse_offset.X, mouse_offset.Y)
			Me.Location = tmp
			Call Videorecord.CaptureControl.setOverlayPos(tmp.X, tmp.Y)
		End If
	End Sub

	Private Sub Overlay_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
		' The offset from the grab point to the overlay's corner keeps the overlay under the mouse
		' while it is dragged.
		mouse_offset = New Point(-e.X, -e.Y)
	End Sub

	Private Sub ButtonParametres_Click(ByVal sender As Object, ByVal e As EventArgs)
		Call CaptureControl.showParams()
	End Sub

	Private Sub mediaPlayer_PlayStateChange(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_PlayStateChangeEvent)
		Console.WriteLine(e.newState)
		' State 8 is the player's media-ended state.
		If e.newState = 8 Then
			If CaptureControl.callBackHwnd <> IntPtr.Zero Then
				SendMessageToApp(CaptureControl.CallBackHwnd, 76, 0)
			End If

			' Clearing the handle stops a later end, error or timer event from notifying the same
			' caller again.
			CaptureControl.callBackHwnd = IntPtr.Zero
			mediaPlayer.SendToBack()
			mediaPlayer.uiMode = "invisible"
			Me.Refresh()
		End If
	End Sub

	Private Sub mediaPlayer_MediaError(ByVal sender As Object, ByVal e As AxWMPLib._WMPOCXEvents_MediaErrorEvent)
		' Clearing the URL and hiding the player is followed by the same notification a normal end
		' sends.
		mediaPlayer.URL = ""
		mediaPlayer.Hide()

		If CaptureControl.callBackHwnd <> IntPtr.Zero Then
			SendMessageToApp(CaptureControl.callBackHwnd, 76, 0)
		End If

		CaptureControl.callBackHwnd = IntPtr.Zero

	End Sub

	Private Sub Overlay_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.Height = previewPanel.Height
		Me.Width = previewPanel.Width
	End Sub

	Private Sub Overlay_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		CaptureControl.StopCapture()
	End Sub

	Private Sub playTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles playTimer.Tick
		If mediaPlayer.openState = WMPOpenState.wmposMediaOpen Then
			' currentPosition is in seconds, so 12.5 becomes 12500 ms for the comparison with
			' playToMs.
			Dim position As Long = CType(mediaPlayer.Ctlcontrols.currentPosition * 1000, Long)
			If position >= CaptureControl.playToMs Then
				' The timer is disabled first so the caller is notified only once.
				playTimer.Enabled = False
				If CaptureControl.callBackHwnd <> IntPtr.Zero Then
					SendMessageToApp(CaptureControl.callBackHwnd, 76, 0)
				End If

				CaptureControl.callBackHwnd = IntPtr.Zero
			End If
		End If
	End Sub
End Class

Class MyNativeWindowListener
	Inherits NativeWindow
	Public Sub New(ByVal parent As Overlay)
		AddHandler parent.HandleCreated, AddressOf OnHandleCreated
		AddHandler parent.HandleDestroyed, AddressOf OnHandleDestroyed
	End Sub

	Private Sub OnHandleCreated(ByVal sender As Object, ByVal e As EventArgs)
		Dim childHandle As IntPtr = CType(sender, Form).Handle
		AssignHandle(childHandle)
		' Every time the overlay's handle is created, a new Connector replaces
		' CaptureControl.comConnector and is given that handle.
		CaptureControl.comConnector = New Connector()
		CaptureControl.comConnector.overlayHwnd = childHandle
	End Sub

	Private Sub OnHandleDestroyed(ByVal sender As Object, ByVal e As EventArgs)
		ReleaseHandle()
	End Sub

	''' <summary>
	''' For each WM_KEYDOWN, wParam is a command code and, for some codes, lParam is the window
	''' handle to answer; every message then goes on to the base procedure.
	''' </summary>
	<PermissionSet(SecurityAction.Demand, Name:="FullTrust")> _
	Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
		'Key press
		If m.Msg = WM_KEYDOWN Then
			Try
				add2LogFile("videorecord", "Overlay.WndProc", CStr(CInt(m.WParam)))
				If m.WParam = CType(65362, IntPtr) Then
					CaptureControl.callBackHwnd = m.LParam
					' If the enableCountDown registry value is missing, the default True applies,
					' so the countdown path runs.
					If CType(Microsoft.Win32.Registry.GetValue(CaptureControl.garlatorRegFolder, "enableCountDown", True), System.Boolean) = True Then
						'if countdown is enabled then
						CaptureControl.doCountDown()
						CaptureControl.InitCapture(False)
					Else
						'if countdown disabled
						CaptureControl.StartCapture()
					End If
				ElseIf m.WParam = CType(65360, IntPtr) Then
					CaptureControl.PauseCapture()
				ElseIf m.WParam = CType(65363, IntPtr) Then
					CaptureControl.StopCapture()
				ElseIf m.WParam = CType(65361, IntPtr) Then
					CaptureControl.RequestQuit()
				ElseIf m.WParam = CType(65356, IntPtr) Then
					CaptureControl.callBackHwnd = m.LParam
					CaptureControl.play()
				ElseIf m.WParam = CType(65353, IntPtr) Then
					CaptureControl.showParams()
				ElseIf m.WParam = CType(65351, IntPtr) Then
					' Replies at once by posting key 71 to the window in lParam, with the record
					' duration as the message parameter.
					SendMessageToApp(m.LParam, 71, CaptureControl.GetRecordDuration())
				End If
				add2LogFile("videorecord", "Overlay.WndProc", "DONE")
			Catch ex As Exception
				add2LogFile("videorecord", "Overlay.WndProc exeption:", ex.ToString())
			End Try
		End If

		MyBase.WndProc(m)
	End Sub
End Class
