' Holds the Win32 message constants and user32 imports used to send and receive commands as posted
' keyboard messages. The entry point takes the first command-line argument as an action. With
' "/register", it runs RegAsm on this assembly to export a type library with codebase. Any other
' value, including none, resets the video resolution setting, passes the action to
' CaptureControl.Init and shows the overlay.
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Win32
Imports System.Collections.ObjectModel
Imports System.Reflection

Module Main
	'##################################################################################################################################################################################################
	'win32 stuff
	Public Const WM_KEYDOWN As Integer = &H100
	Public Const WM_KEYUP As Integer = &H101

	<DllImport("user32.dll", EntryPoint:="PostMessage", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Public Function PostMessage(ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As Boolean
	End Function

	Public Const HWND_TOPMOST As Integer = -1
	Private Const SWP_NOMOVE As Integer = &H2
	Private Const SWP_NOSIZE As Integer = &H1
	''' <summary>
	''' Together these flags keep the current position and size, so SetWindowPos with HWND_TOPMOST
	''' changes only the z-order.
	''' </summary>
	Public Const TOPMOST_FLAGS As Integer = SWP_NOMOVE Or SWP_NOSIZE


	<DllImport("user32.dll", EntryPoint:="SetWindowPos", CharSet:=CharSet.Auto, SetLastError:=True)> _
	Public Function SetWindowPos(ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As UInteger) As Boolean
	End Function


	''' <summary>
	''' Posts key-down, then key-up, with the same key and param. A zero handle is skipped. After
	''' posting, the calling thread blocks for 200 ms.
	''' </summary>
	Public Sub SendMessageToApp(ByVal hWnd As IntPtr, ByVal Key As Integer, ByVal param As Long)
		If hWnd <> 0 Then
			PostMessage(hWnd, WM_KEYDOWN, Key, param)
			PostMessage(hWnd, WM_KEYUP, Key, param)
			Thread.Sleep(200)
		End If
	End Sub

	Sub Main()
		Dim args As ReadOnlyCollection(Of String) = My.Application.CommandLineArgs

		Dim action As String = Nothing
		If args.Count > 0 Then
			action = args(0)
		End If
		' The log file is prepared first so that both branches below can write to it.
		initDebugFile()

		If action = "/register" Then
			Dim cmd As String = RuntimeEnvironment.GetRuntimeDirectory()
			' Swaps the Framework64 folder for the Framework folder when running under the 64-bit
			' runtime, then appends the RegAsm executable name.
			cmd = Replace(cmd, "Framework64", "Framework") & "RegAsm.exe"
			cmd += " """ & Assembly.GetExecutingAssembly().Location & """ /tlb /codebase"
			add2LogFile("videorecord", "register", cmd)
			Try
				' Runs hidden and waits up to 10 seconds (10000 ms) for RegAsm to exit; a failure
				' to launch is logged.
				Shell(cmd, vbHide, True, 10000)
			Catch ex As Exception
				add2LogFile("videorecord", "register errro", ex.ToString)
			End Try
		Else
			My.Settings.videoResolution = -1
			CaptureControl.Init(action)
		    CaptureControl.showOverlay()
		End If
	End Sub

End Module
