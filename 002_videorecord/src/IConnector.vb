' Declares the operations a recording component exposes: a settings dialog, record, pause, stop,
' quit, ranged playback in milliseconds, and queries about the recorded file and video size.
Imports System


Public Interface IConnector
  Function ShowParams() As Boolean
  Sub StartRecord(CallbackHWnd As Integer)
  Sub Pause()
  Sub StopRecord()
  Sub Quit()
  Sub Play(Optional CallbackHWnd As Integer = 0, Optional fromMs As Integer = 0, Optional toMs As Integer = -1)
  Function RecordPosition() As Integer
  Sub FileToRecord(value As String)
  Function RecordedFile() As String
  Function RecordedIsVideo() As Boolean
  Function VideoWidth() As Integer
  Function VideoHeight() As Integer
  Function WindowHandle() As Integer
End Interface
