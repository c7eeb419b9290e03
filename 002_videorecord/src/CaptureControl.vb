' Records a webcam and microphone by driving an external ffmpeg process, and manages the live
' preview overlay, the settings dialog and playback of the last recording. checkDevices lists
' devices through the DirectX.Capture Filters class, and InitCapture builds a Capture object that
' feeds the on-screen preview and sizes the panels. StartCapture launches ffmpeg for part 0; each
' pause stops ffmpeg and advances videoPart, and each resume launches the next part. Every ffmpeg
' exit runs postProcessPart, which remuxes that part into an MPEG-TS temp file. On stop,
' mergeRecords renames a single part or concatenates the temp files into the final file, then
' CanQuit releases any deferred quit. All routines share module-level fields, and times are kept
' in milliseconds since the Unix epoch.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports DirectX.Capture
Imports Microsoft.Win32
Imports NAudio.Wave

Module CaptureControl

  '##########################################################
  'INIT
  '##########################################################
  Dim captureDevice As Capture = Nothing 'DirectX capture class
  ''' <summary>
  ''' Rebuilt on every checkDevices call; getDeviceList, InitCapture and LaunchFFmpeg read device
  ''' names from it by index, so checkDevices must have run first.
  ''' </summary>
  Dim filter As Filters 'DirectX filter class

  ''' <summary>
  ''' Single form instances that live as long as the module; InitCapture sends the preview to
  ''' whichever of settingsWindow and overlayWindow is visible.
  ''' </summary>
  Dim settingsWindow As New DeviceSettings
  Dim overlayWindow As New Overlay
  Dim countDownWindow As New CountDown

  ''' <summary>
  ''' Receives the final file name and the settings-dialog flags; Quit disposes it.
  ''' </summary>
  Public comConnector As Connector

  ''' <summary>
  ''' Index into filter.VideoInputDevices; checkDevices may move it forward to the first device that
  ''' opens, and saves the result to My.Settings.
  ''' </summary>
  Public videoDeviceId As Integer
  Public videoDeviceName As String
  Public audioDeviceId As Integer

  Public fps As Decimal

  ''' <summary>
  ''' Read from the registry in Init; the overlay shows either this opacity or 0 when recording
  ''' audio only.
  ''' </summary>
  Public overlayOpacity As Double

  ''' <summary>
  ''' Read after settingsWindow.getSelectionedResolution is called, both to size the panels and to
  ''' build ffmpeg's -s option.
  ''' </summary>
  Public videoResolution As Size

  ''' <summary>
  ''' Base name of the working files: "&lt;videoName&gt;-partN" for each recorded part and
  ''' "&lt;videoName&gt;-final" for the merged result.
  ''' </summary>
  Public videoName As String
  ''' <summary>
  ''' Zero-based index of the part being recorded; StartCapture sets it to 0 and each pause adds 1
  ''' for the next part.
  ''' </summary>
  Public videoPart As Integer
  Public isAudioPresent As Boolean
  Public isVideoPresent As Boolean

  ''' <summary>
  ''' Watches the tmp folder so that each snapshot ffmpeg writes there refreshes the preview
  ''' picture.
  ''' </summary>
  Private watcher As FileSystemWatcher

  Public Const garlatorRegFolder As String = "HKEY_CURRENT_USER\Software\VB and VBA Program Settings\VideiLive\Settings"
  Public dallazaRegFolder As String = "HKEY_CURRENT_USER\Software\VB and VBA Program Settings\Dallaza\Wheel"

  ''' <summary>
  ''' Stays 0 between the reset in StartCapture and the moment ffmpeg is launched, so
  ''' GetRecordDuration returns 0 during that gap.
  ''' </summary>
  Public timeStartedCapture As Long = 0 'Time at the begining of the recording of a video part (ms).
  Public timeSinceCaptureStarted As Long = 0 'Time of the video so far (ms).

  Public overlayPos As Point

  ''' <summary>
  ''' Shared by recording and playback: PauseCapture toggles the media player instead when playing
  ''' is set.
  ''' </summary>
  Public paused As Boolean = False

  Public waveIn As New WaveInEvent
  Public audioDeviceName As String = Nothing
  ''' <summary>
  ''' Passed to ffmpeg as -vol and used to scale the waveform height; setVolumeMicro stores the
  ''' slider value times 25.6.
  ''' </summary>
  Public volumeMicro As Integer

  ''' <summary>
  ''' When False the recording is audio only (an .mp3), even if a camera is present.
  ''' </summary>
  Public userWantsVideo As Boolean = True

  ''' <summary>
  ''' When non-zero, StartCapture posts a message to this window once ffmpeg has been launched.
  ''' </summary>
  Public callBackHwnd As IntPtr = IntPtr.Zero

  ''' <summary>
  ''' Values passed to ShowWindow by ForceForegroundWindow: restore a minimized window, otherwise
  ''' just show it.
  ''' </summary>
  Private Enum ShowWindowCommands As Integer
    SW_RESTORE = 9
    SW_SHOW = 5
  End Enum

  ''' <summary>
  ''' Win32 calls used by ppToFront and ForceForegroundWindow to bring another process's window
  ''' forward.
  ''' </summary>
  Private Declare Function IsWindow Lib "user32" (ByVal hWnd As IntPtr) As Boolean
  Private Declare Function IsWindowEnabled Lib "user32" (ByVal hWnd As IntPtr) As Boolean
  Private Declare Function EnableWindow Lib "user32" (ByVal hWnd As IntPtr, ByVal bEnable As Boolean) As Boolean
  Private Declare Function BringWindowToTop Lib "user32" (ByVal HWnd As IntPtr) As Boolean
  Private Declare Auto Function SetParent Lib "user32.dll" (ByVal hWndChild As IntPtr, ByVal hWndNewParent As IntPtr) As IntPtr

  Private Declare Auto Function SetWindowPos Lib "user32.dll" (
    ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr,
    ByVal X As Int32, ByVal Y As Int32, ByVal cx As Int32, ByVal cy As Int32,
    ByVal wFlags As UInt32
  ) As Boolean

  Public Const SWP_FRAMECHANGED As Integer = &H20

  ''' <summary>
  ''' Returns the id of the thread that owns hwnd; the process id written to lpdwProcessId is
  ''' discarded by the callers.
  ''' </summary>
  <DllImport("user32.dll", SetLastError:=True)>
  Private Function GetWindowThreadProcessId(ByVal hwnd As IntPtr, ByRef lpdwProcessId As Int32) As Int32
  End Function

  ''' <summary>
  ''' Joins the input queues of two threads, which ForceForegroundWindow needs so that
  ''' SetForegroundWindow is allowed to take effect.
  ''' </summary>
  <DllImport("user32.dll")>
  Private Function AttachThreadInput(ByVal idAttach As UInt32, ByVal idAttachTo As UInt32, ByVal fAttach As Boolean) As Boolean
  End Function

  <DllImport("user32.dll", SetLastError:=True)>
  Private Function GetForegroundWindow() As IntPtr
  End Function

  <DllImport("user32.dll", SetLastError:=True)>
  Private Function SetForegroundWindow(ByVal hwnd As IntPtr) As Integer
  End Function

  Private Declare Auto Function IsIconic Lib "user32.dll" (ByVal hwnd As IntPtr) As Boolean
  Private Declare Auto Function ShowWindow Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal nCmdShow As ShowWindowCommands) As Boolean

  ''' <summary>
  ''' Gets the list of available devices as array of strings. If no devices was found or an error occured when listing devices, the returned value is NULL.
  ''' </summary>
  ''' <param name="type">Possible values: video or audio</param>
  ''' <returns>Devices list as array</returns>
  Public Function getDeviceList(type)
    ' Names are added in collection order, so list index i matches the device index stored in
    ' videoDeviceId or audioDeviceId.
    Dim filterBuffer As New ArrayList

    Dim devices As FilterCollection = Nothing

    If type Is "video" Then
      devices = filter.VideoInputDevices
    ElseIf type Is "audio" Then
      devices = filter.AudioInputDevices
    End If

    ' Reached with Nothing when type is neither "video" nor "audio" or when the collection is
    ' missing.
    If devices Is Nothing Then Return Nothing

    For i As Integer = 0 To devices.Count - 1
      filterBuffer.Add(devices.Item(i).Name)
    Next
    Return filterBuffer
  End Function

  ''' <summary>
  ''' Opens a throwaway Capture on the device to prove it can be used, then disposes it; a success
  ''' also stores the device name in videoDeviceName. Any exception is logged and gives False.
  ''' </summary>
  Private Function checkVideoDevice(id As Integer) As Boolean
    Try
      Dim surrogate As New Capture(filter.VideoInputDevices(id), Nothing)
      videoDeviceName = filter.VideoInputDevices(id).Name
      surrogate.Dispose()
      surrogate = Nothing
      Return True
    Catch ex As Exception
      add2LogFile("videorecord", "checkDevice failed", id, filter.VideoInputDevices(id).Name, ex.ToString())
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Re-enumerates devices and sets isVideoPresent, isAudioPresent, videoDeviceId and
  ''' audioDeviceId, ending the process when neither kind of device is found.
  ''' </summary>
  Private Sub checkDevices()
    add2LogFile("videorecord", "checkDevices ...")
    filter = New Filters
    If filter Is Nothing Then
      isVideoPresent = Not isAudioPresent
    Else

      isVideoPresent = False
      If filter.VideoInputDevices IsNot Nothing Then

        ' The search starts at the saved id (a negative one is clamped to 0) and walks forward.
        ' Example: saved id 1, device 1 fails, device 2 opens, so videoDeviceId becomes 2 and is
        ' saved; devices before the saved id are not tried.
        Dim id As Integer = videoDeviceId
        If id < 0 Then id = 0
        While id < filter.VideoInputDevices.Count
          If checkVideoDevice(id) Then
            videoDeviceId = id
            My.Settings.videoDeviceId = id
            isVideoPresent = True
            Exit While
          End If
          id += 1
        End While

      End If

      ' The resolution list is reloaded after the video device has been chosen.
      settingsWindow.ReloadResolutionChoices()

      If filter.AudioInputDevices IsNot Nothing Then
        ' An out-of-range saved audio id is reset to 0 and saved; for example, 3 with two devices
        ' becomes 0.
        If audioDeviceId < 0 Or audioDeviceId > filter.AudioInputDevices.Count - 1 Then
          audioDeviceId = 0
          My.Settings.audioDeviceId = 0
        End If
        ' Audio presence depends only on the collection being non-Nothing, not on its count.
        isAudioPresent = True
      Else
        isAudioPresent = False
      End If
    End If

    ' End stops the whole process at once, without going through Quit.
    If Not isVideoPresent And Not isAudioPresent Then
      add2LogFile("videorecord", "checkDevices: NoDevices, exiting")
      MessageBox.Show(StringManager.getString("errorNoDevices"))
      End
    End If
    add2LogFile("videorecord", "checkDevices DONE")
  End Sub

  ''' <summary>
  ''' Reads a window handle stored under "ppHwnd" (0 when absent) and forces it to the foreground
  ''' only when it is a live window that is currently disabled.
  ''' </summary>
  Public Sub ppToFront()
    Dim PPHwnd As Integer = Registry.GetValue(garlatorRegFolder, "ppHwnd", 0)
    add2LogFile("videorecord", "ppToFront", "PP hwnd", PPHwnd)

    If IsWindow(PPHwnd) Then
      add2LogFile("videorecord", "ppToFront", "PP isWindow")

      If Not IsWindowEnabled(PPHwnd) Then

        Dim res As Boolean = ForceForegroundWindow(PPHwnd)
        add2LogFile("videorecord", "ppToFront", "bring to top", res, Err.LastDllError)
      End If

    End If
  End Sub

  ''' <summary>
  ''' Keeps the panels at the video's aspect ratio: the overlay keeps its width and derives its
  ''' height, and the settings preview keeps its height and derives its width. Example: 640x480 with
  ''' a 320-wide overlay panel gives height 240, and a 240-high settings panel gives width 320.
  ''' </summary>
  Private Sub resizeAllPanels(videoWidth As Integer, videoHeight As Integer)
    overlayWindow.previewPanel.Height = videoHeight / videoWidth * overlayWindow.previewPanel.Width
    settingsWindow.previewPanel.Width = videoWidth / videoHeight * settingsWindow.previewPanel.Height

    ' The overlay form, player and snapshot picture box are then matched to the overlay panel.
    overlayWindow.mediaPlayer.Height = overlayWindow.previewPanel.Height
    overlayWindow.Width = overlayWindow.previewPanel.Width
    overlayWindow.Height = overlayWindow.previewPanel.Height
    overlayWindow.previewPictureBoxForm.Width = overlayWindow.previewPanel.Width
    overlayWindow.previewPictureBoxForm.Height = overlayWindow.previewPanel.Height

    add2LogFile("videorecord", "resizeAllPanels", "overlayWindow setup DONE", videoWidth, videoHeight)
  End Sub

  ''' <summary>
  ''' Initialize the capture with the settings. 
  ''' </summary>
  ''' <remarks>If the permanent preview is activated, the preview control is assigned here</remarks>
  Public Sub InitCapture(showPreview As Boolean)
    add2LogFile("videorecord", "InitCapture", showPreview)

    'Request to remove from memory
    If captureDevice IsNot Nothing Then
      ' The previous Capture is disposed first, so only one instance holds the camera.
      captureDevice.Dispose()
    End If

    ' Devices are re-enumerated on every call, so filter and videoDeviceId reflect the current
    ' hardware before the Capture is built.
    checkDevices()

    add2LogFile("videorecord", "InitCapture", "is video : ", isVideoPresent, videoDeviceId)
    If isVideoPresent Then

      For i = 0 To filter.VideoInputDevices.Count - 1
        add2LogFile("videorecord", "InitCapture", filter.VideoInputDevices.Item(i).Name, filter.VideoInputDevices.Item(i).MonikerString)
      Next

      ' Built on the chosen camera with no audio device; within this module it serves only the
      ' preview, while ffmpeg does the recording.
      captureDevice = New Capture(filter.VideoInputDevices(videoDeviceId), Nothing)

      add2LogFile("videorecord", "InitCapture", "New Capture DONE")

      ' Refreshes videoResolution before the panels are sized from it.
      settingsWindow.getSelectionedResolution()

      resizeAllPanels(videoResolution.Width, videoResolution.Height)

      'Assure the preview panel exists, the settings is not activated and the user uses a video
      If showPreview And userWantsVideo And isVideoPresent Then
        ' While the settings dialog is open the preview goes into its panel, otherwise into the
        ' overlay.
        If settingsWindow.Visible Then
          captureDevice.PreviewWindow = settingsWindow.previewPanel
        Else
          captureDevice.PreviewWindow = overlayWindow.previewPanel
        End If
        ppToFront()
        overlayWindow.Opacity = 1 * overlayOpacity
      End If
    Else
      ' Without a camera the panels fall back to a 320x240 shape.
      resizeAllPanels(320, 240)
    End If

    If (Not userWantsVideo Or Not isVideoPresent) And isAudioPresent Then
      ' Audio-only mode hides the overlay by making it fully transparent instead of closing it.
      overlayWindow.Opacity = 0 * overlayOpacity
    End If

    add2LogFile("videorecord", "InitCapture", "DONE")
  End Sub

  ''' <summary>
  ''' Runs on each LastWrite event in the tmp folder. ffmpeg keeps overwriting
  ''' output.&lt;tmpImgFormat&gt;; the file is renamed to old.&lt;tmpImgFormat&gt; so the picture
  ''' box loads a file ffmpeg is no longer writing.
  ''' </summary>
  Sub refreshPreviewOnRecord(source As Object, e As FileSystemEventArgs)
    ' The short wait gives ffmpeg time to finish writing the snapshot before it is renamed.
    Thread.Sleep(80)

    ' Overlapping watcher events are dropped while one is still handling a snapshot.
    If readingPreview Then
      Exit Sub
    End If

    readingPreview = True

    Try
      If File.Exists(localFolder & "\VideoRecord\tmp\output." & tmpImgFormat) Then

        If File.Exists(localFolder & "\VideoRecord\tmp\old." & tmpImgFormat) Then
          Kill(localFolder & "\VideoRecord\tmp\old." & tmpImgFormat)
        End If

        Rename(localFolder & "\VideoRecord\tmp\output." & tmpImgFormat, localFolder & "\VideoRecord\tmp\old." & tmpImgFormat)
        ' Invoke moves the assignment onto the overlay's UI thread, since watcher events arrive on
        ' another thread.
        overlayWindow.Invoke(Sub() overlayWindow.previewPictureBoxForm.ImageLocation = localFolder & "\VideoRecord\tmp\old." & tmpImgFormat)
      End If

    Catch ex As Exception
      ' A locked or half-written file just skips this frame; the flag is cleared so the next event
      ' can try again.
      readingPreview = False
      Exit Sub
    End Try

    readingPreview = False
  End Sub

  '##########################################################
  'RECORD
  '##########################################################
  Private Function ffmpeg_exe() As String
    ' ffmpeg.exe is expected in the same folder as the running assembly's first module.
    Dim exeFolder As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName)
    Console.WriteLine(exeFolder)
    Return exeFolder & "\ffmpeg.exe"
  End Function

  ''' <summary>
  ''' type must be "video" or "audio"; any other key makes the dictionary lookup throw
  ''' KeyNotFoundException.
  ''' </summary>
  Private Function GetQualitySetting(ByRef type As String)
    Dim correspondance As Dictionary(Of String, String())
    Dim quality = Registry.GetValue(garlatorRegFolder, "sp_quality", "1")
    Dim index = Convert.ToInt32(quality)

    correspondance = New Dictionary(Of String, String())()
    correspondance.Add("video", New String() {"180k", "396k", "752k"})
    correspondance.Add("audio", New String() {"32k", "64k", "128k"})

    ' sp_quality selects 0 to 2 from the tables; 2 gives 752k video and 128k audio. A value
    ' outside 0 to 2 falls back to 1.
    If index < 0 Or index > correspondance(type).Length - 1 Then index = 1
    Return correspondance(type)(index)
  End Function

  ''' <summary>
  ''' Builds and starts the ffmpeg command that records the current part; the Exited handler
  ''' attached here later converts the part for merging.
  ''' </summary>
  Private Sub LaunchFFmpeg()
    Dim videoBitrate = GetQualitySetting("video")
    Dim audioBitrate = GetQualitySetting("audio")

    add2LogFile("videorecord", "LaunchFFmpeg ...")

    Try
      ' The extension is chosen once per recording and kept across parts, because only
      ' mergeRecords resets it to Nothing; every part of one recording therefore shares it.
      If extension = Nothing Then
        If isAudioPresent And (Not isVideoPresent Or Not userWantsVideo) Then
          extension = ".mp3"
        Else
          extension = ".mp4"
        End If
      End If

      ' The final name is published now, so comConnector knows the target before recording ends.
      Dim finalFile As String = getRecordingFilename()
      add2LogFile("videorecord", "LaunchFFmpeg", finalFile)
      comConnector.recordedFileName = finalFile

      proc = New Process
      ' A leftover file for this part number is deleted; the short sleep lets the deletion settle
      ' before ffmpeg creates the file again.
      If File.Exists(localFolder & "\VideoRecord\" & videoName & "-part" & Convert.ToString(videoPart) & extension) Then
        File.Delete(localFolder & "\VideoRecord\" & videoName & "-part" & Convert.ToString(videoPart) & extension)
        Threading.Thread.Sleep(30)
      End If

      proc.StartInfo.FileName = ffmpeg_exe()
      proc.StartInfo.UseShellExecute = False
      proc.StartInfo.CreateNoWindow = True
      proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
      ' Standard input is redirected so quitFFmpeg can send "q", which makes ffmpeg stop cleanly
      ' and finish the file; EnableRaisingEvents is needed for Exited to fire.
      proc.StartInfo.RedirectStandardInput = True
      proc.EnableRaisingEvents = True


      ' With sp_quality 1 the full line looks like: -vol 256 -loglevel panic -y -f dshow -i
      ' video="<cam>":audio="<mic>" -b:a 64k -g 30 -update 1 -r 5 "<tmp>\output.bmp"  -c:v libx264
      ' -pix_fmt yuv420p -b:v 396k -b:a 64k -s 640x480  "<VideoRecord>\<name>-part0.mp4".
      proc.StartInfo.Arguments = "-vol " & volumeMicro.ToString() & " -loglevel panic -y -f dshow -i "

      If isVideoPresent And userWantsVideo Then
        ' Double quotes inside a device name are escaped with a backslash so the quoted name stays
        ' one argument.
        proc.StartInfo.Arguments &= "video=" & Chr(34) & filter.VideoInputDevices(videoDeviceId).Name.Replace(Chr(34), "\" & Chr(34)) & Chr(34)
      End If

      If isAudioPresent Then
        ' dshow takes both devices in a single input, joined by a colon.
        If isVideoPresent And userWantsVideo Then proc.StartInfo.Arguments &= ":"

        proc.StartInfo.Arguments &= "audio=" & Chr(34) & filter.AudioInputDevices(audioDeviceId).Name.Replace(Chr(34), "\" & Chr(34)) & Chr(34)
        proc.StartInfo.Arguments &= " -b:a " & audioBitrate
      End If

      'Take snapshot of the video stream
      If isVideoPresent And userWantsVideo Then

        ' First output: a single snapshot image overwritten in place at 5 frames per second, which
        ' the watcher turns into the preview. The options that follow apply to the next output,
        ' the part file.
        proc.StartInfo.Arguments &= " -g 30 -update 1 -r 5 " & Chr(34) & localFolder & "\VideoRecord\tmp\output." & tmpImgFormat & Chr(34) & " "

        'Use the native FPS of the camera (no option for now)
        proc.StartInfo.Arguments &= " -c:v libx264 -pix_fmt yuv420p -b:v " & videoBitrate & " -b:a " & audioBitrate & " "

        settingsWindow.getSelectionedResolution()

        ' Scales the recording to the resolution chosen in settings.
        proc.StartInfo.Arguments &= "-s " & videoResolution.Width.ToString() & "x" & videoResolution.Height.ToString() & " "
      End If

      proc.StartInfo.Arguments &= " " & Chr(34) & localFolder & "\VideoRecord\" & videoName & "-part" & Convert.ToString(videoPart) & extension & Chr(34)

      ' The part number is taken now: ffmpeg may exit after a pause has already advanced videoPart.
      Dim part As Integer = videoPart
      AddHandler proc.Exited, Sub() postProcessPart(part)

      proc.Start()
      ' The snapshot picture box is shown while recording; StopCapture and PauseCapture hide it.
      overlayWindow.previewPictureBoxForm.Show()

      add2LogFile("videorecord", "LaunchFFmpeg DONE", proc.StartInfo.Arguments)
    Catch ex As Exception
      add2LogFile("videorecord", "LaunchFFmpeg exception", ex.ToString)
    End Try

  End Sub

  ''' <summary>
  ''' Nothing means "choose .mp3 or .mp4 at the next launch".
  ''' </summary>
  Dim extension As String = Nothing

  ''' <summary>
  ''' Path of the last merged file; play loads it into the media player.
  ''' </summary>
  Public lastRecord As Object = Nothing
  ''' <summary>
  ''' When set by Init, it replaces the default "&lt;videoName&gt;-final" path; see
  ''' getRecordingFilename.
  ''' </summary>
  Public imposedFinalName As String = Nothing
  Dim overlayPositions As Dictionary(Of String, Point) = New Dictionary(Of String, Point)
  ''' <summary>
  ''' The running recording ffmpeg; quitFFmpeg writes "q" to it, and StopCapture attaches
  ''' mergeRecords to its Exited event.
  ''' </summary>
  Dim proc As Process = Nothing
  Dim video As Process = Nothing
  Dim readingPreview As Boolean = False

  ''' <summary>
  ''' All working files live under &lt;localFolder&gt;\VideoRecord, and the preview snapshots under
  ''' its tmp subfolder.
  ''' </summary>
  Public localFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

  Dim tmpImgFormat = "bmp"


  Sub play()
    add2LogFile("videorecord", "Play", lastRecord)
    ' Nothing happens unless lastRecord names an existing file.
    If lastRecord <> Nothing And File.Exists(lastRecord) Then
      ' Audio files play with the overlay fully transparent.
      overlayWindow.Opacity = overlayOpacity * IIf(lastRecord.EndsWith(".mp3"), 0, 1)
      add2LogFile("videorecord", "Play", "start")
      playing = True

      ' With playing already True, StopCapture only clears and hides the player, which resets it
      ' before the new URL is loaded.
      StopCapture()

      overlayWindow.mediaPlayer.BringToFront()
      overlayWindow.mediaPlayer.uiMode = "none"

      overlayWindow.mediaPlayer.URL = lastRecord

      ' playTimer is only started when an end position is set (playToMs > 0).
      If playToMs > 0 Then overlayWindow.playTimer.Enabled = True

      overlayWindow.mediaPlayer.Ctlcontrols.play()
      ' Converts the start offset to seconds; for example, playFromMs 1500 seeks to 1.5 s.
      overlayWindow.mediaPlayer.Ctlcontrols.currentPosition = playFromMs / 1000.0
      overlayWindow.mediaPlayer.Visible = True
    End If
  End Sub

  ''' <summary>
  ''' Routes PauseCapture, StopCapture and GetRecordDuration to the media player instead of the
  ''' recorder.
  ''' </summary>
  Dim playing As Boolean = False

  ''' <summary>
  ''' Deletes __tmp*.ts files left over from an earlier recording; mergeRecords joins each __tmpN.ts
  ''' as soon as it exists, so a stale one would be taken as a new part.
  ''' </summary>
  Private Sub deleteTemp()
    Dim folder As String = localFolder & "\VideoRecord"
    Dim files = Directory.GetFiles(folder, "__tmp*.ts")

    For Each file In files
      IO.File.Delete(file)
    Next
  End Sub

  ''' <summary>
  ''' Starts the recording if the device was initialized.
  ''' If the device is paused this resets the record, else this starts a new record.
  ''' </summary>
  Public Sub StartCapture()
    ' Any playback is ended and the player closed before the camera is reopened.
    playing = False
    overlayWindow.mediaPlayer.URL = Nothing
    overlayWindow.mediaPlayer.close()
    overlayWindow.mediaPlayer.Hide()

    InitCapture(False) 'Quick fix; audio and video doesn't stop in good time.
    deleteTemp()
    ' Duration, part counter and state flags are reset before ffmpeg starts, so this always begins
    ' a new recording from part 0.
    timeSinceCaptureStarted = 0
    videoPart = 0
    timeStartedCapture = 0
    stopped = False
    paused = False

    LaunchFFmpeg()

    If callBackHwnd <> IntPtr.Zero Then SendMessageToApp(callBackHwnd, 82, 0) 'M_REC

    ' Stamped after the launch, so the time ffmpeg takes to start is not counted.
    timeStartedCapture = (DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds()
  End Sub

  Public Sub PauseCapture()

    ' During playback, pause toggles the player and never touches the recorder.
    If playing Then
      If Not paused Then

        overlayWindow.mediaPlayer.Ctlcontrols.pause()
        paused = True

      Else
        overlayWindow.mediaPlayer.Ctlcontrols.play()
        paused = False
      End If
      Exit Sub
    End If

    If Not paused Then

      overlayWindow.previewPictureBoxForm.Hide()

      ' ffmpeg is stopped at each pause; its Exited handler converts the finished part. The
      ' elapsed time of that part is added: started at 10000, paused at 25000, adds 15000.
      quitFFmpeg()
      timeSinceCaptureStarted += CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds()) - timeStartedCapture

      paused = True

      ' The wait comes before InitCapture(True), which opens a Capture on the camera again for the
      ' preview.
      Thread.Sleep(400)

      InitCapture(True)

      ' Raised after ffmpeg was told to quit; the exiting process's handler already holds its own
      ' part number.
      videoPart += 1

    Else

      ' Resuming rebuilds the capture without a preview and launches ffmpeg on the next part
      ' number.
      InitCapture(False)

      LaunchFFmpeg()

      timeStartedCapture = (DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds()

      paused = False
    End If

  End Sub

  ''' <summary>
  ''' Writing "q" to ffmpeg's standard input asks it to stop and finish its output file; write
  ''' failures are only logged.
  ''' </summary>
  Private Sub quitFFmpeg()
    If proc IsNot Nothing Then
      Try
        proc.StandardInput.WriteLine("q")
      Catch ex As Exception
        add2LogFile("videorecord", "quitFFmpeg exception", ex.ToString)
      End Try
    End If
  End Sub

  ''' <summary>
  ''' True from the start of StopCapture until the merge path calls CanQuit; RequestQuit defers Quit
  ''' while it is set.
  ''' </summary>
  Public quitNotPossible As Boolean = False
  Private quitWhenPossible As Boolean = False

  ''' <summary>
  ''' Clears the block and runs a Quit that RequestQuit deferred, at most once.
  ''' </summary>
  Private Sub CanQuit()
    add2LogFile("videorecord", "CanQuit", quitWhenPossible)
    quitNotPossible = False
    If quitWhenPossible Then
      quitWhenPossible = False
      Quit()
    End If
  End Sub

  Public Sub RequestQuit()
    If quitNotPossible Then
      quitWhenPossible = True
    Else
      Quit()
    End If
  End Sub

  ''' <summary>
  ''' Playback window in milliseconds; playToMs of -1 means no end position.
  ''' </summary>
  Public playFromMs As Integer = 0
  Public playToMs As Integer = -1

  ''' <summary>
  ''' True before the first recording and after each stop, so StopCapture does nothing to the
  ''' recorder twice.
  ''' </summary>
  Public stopped As Boolean = True

  ''' <summary>
  ''' Ends the recording.
  ''' </summary>
  Public Sub StopCapture()
    add2LogFile("videorecord", "StopCapture", playing, paused)
    ' During playback, stop only closes and hides the player.
    If playing Then
      overlayWindow.mediaPlayer.URL = Nothing
      overlayWindow.mediaPlayer.close()
      overlayWindow.mediaPlayer.Hide()
      Return
    End If

    ' Quit is blocked until the merge has run; the return below skips the CanQuit at the end
    ' because the merge path calls it.
    quitNotPossible = True
    Try

      ' The preview snapshot stops updating at once; the short wait precedes quitting ffmpeg.
      overlayWindow.previewPictureBoxForm.Hide()
      Thread.Sleep(50)

      If Not stopped And proc IsNot Nothing Then
        ' mergeRecords is attached before "q" is sent so the Exited event cannot fire unseen. It
        ' runs after postProcessPart, which was attached in LaunchFFmpeg, so the last part's .ts
        ' conversion has already finished when the merge begins waiting for it.
        If Not paused Then AddHandler proc.Exited, AddressOf mergeRecords
        quitFFmpeg()

        ' When paused, ffmpeg already exited at the pause, so the merge runs right away. videoPart
        ' is reduced by 1 to undo the pause's advance: record, pause (videoPart 1), stop gives
        ' videoPart 0 and a single-file rename.
        If paused Then
          videoPart -= 1
          mergeRecords(Nothing, Nothing)
          CanQuit()
        Else
          ' Adds the time of the part that was running when stop was requested.
          timeSinceCaptureStarted += CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds()) - timeStartedCapture
        End If

        stopped = True
        paused = False

        Return
      End If
    Catch ex As Exception
      add2LogFile("videorecord", "StopCapture exception", ex.ToString)
      MessageBox.Show(StringManager.getString("errorOnStop"))
    End Try
    ' Reached when nothing was recording or after an exception, so a deferred quit is still
    ' released.
    CanQuit()

  End Sub

  ''' <summary>
  ''' Returns duration of current recording (stopped, paused or actually recording)
  ''' </summary>
  ''' <returns>Duration of the recording in ms or 0 if not started.</returns>
  Public Function GetRecordDuration() As Integer
    ' Playback duration is measured from playFromMs: position 4.2 s with playFromMs 1500 gives
    ' 2700.
    If playing Then
      Return overlayWindow.mediaPlayer.Ctlcontrols.currentPosition * 1000 - playFromMs
    End If

    Try
      If stopped Then
        Return timeSinceCaptureStarted
      End If

      If Not paused Then
        ' Returns 0 between the reset in StartCapture and the stamp after ffmpeg launches.
        If timeStartedCapture <= 0 Then
          Return 0
        End If

        ' Accumulated parts plus the running part: 15000 accumulated and a part started 3000 ms
        ' ago gives 18000.
        Dim res As Integer = (timeSinceCaptureStarted + CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalMilliseconds()) - timeStartedCapture)
        Return res
      End If

      Return timeSinceCaptureStarted
    Catch ex As Exception
      ' Also covers a total too large for Integer, which makes the conversion throw and gives 0.
      Return 0
    End Try
  End Function


  ''' <summary>
  ''' Draws the microphone waveform for each NAudio buffer into a fresh bitmap, one averaged point
  ''' per pixel column.
  ''' </summary>
  Public Function waveIn_DataAvailable(sender As Object, e As WaveInEventArgs)
    ' Drawing happens only while the settings dialog is open or when recording audio only, where
    ' the overlay shows the waveform instead of video.
    If Not settingsWindow.Visible And (isVideoPresent And userWantsVideo) Then Return Nothing

    Dim index As Integer = 0
    Dim max As Double = -100
    Dim outputPictureBox As PictureBox = Nothing
    If settingsWindow.Visible Then
      outputPictureBox = settingsWindow.soundGraphForm
    Else
      outputPictureBox = overlayWindow.previewPictureBoxForm
    End If

    Dim outputImg = New Bitmap(outputPictureBox.Width, outputPictureBox.Height)

    ' Samples per pixel column, with 2 bytes per 16-bit mono sample: 1600 bytes on a 320-pixel box
    ' gives 1599/320/2 = 2.498, rounded to 2.
    Dim resolution = Convert.ToInt32((e.BytesRecorded - 1) / outputPictureBox.Width / 2)

    Dim stack As Double = 0
    While index < e.BytesRecorded - 1
      ' Rebuilds a little-endian 16-bit sample: the high byte at index+1 is shifted left 8 and
      ' ORed with the low byte.
      Dim output As Int16 = Convert.ToInt16(CShort(Convert.ToInt16(e.Buffer(index + 1)) << 8) Or e.Buffer(index + 0))
      ' Scales the sample to the range -10 to 10; stack accumulates the column average.
      Dim y As Double = Convert.ToDouble(output) / Convert.ToDouble(32768.0F) * 10
      stack += y / resolution

      If y > max Then max = y

      Try
        If (index / 2) Mod resolution = 0 Then

          Dim x As Integer = index / 2 / resolution
          ' Maps the column average, scaled by volumeMicro, so 0 lands mid-height: with height 100
          ' and stack 0, h = 100 - 100*2/4 = 50.
          Dim h As Integer = outputPictureBox.Height - outputPictureBox.Height * (Convert.ToDouble(2 + stack * (2 * volumeMicro / 6555)) / 4)

          If x < 0 Then
            x = 0
          ElseIf x >= outputPictureBox.Width Then
            x = outputPictureBox.Width - 1
          End If

          ' Marks two pixels (h-1 and h), skipping any that fall outside the box.
          For sampleH As Integer = h - 1 To h
            If sampleH >= 0 And sampleH < outputPictureBox.Height Then
              outputImg.SetPixel(x, sampleH, Color.Green)
            End If
          Next

          stack = 0
        End If
      Catch ex As InvalidOperationException
      End Try

      index += 2
    End While

    ' Peak sample times 100, clamped to 0..100; a peak y of 0.5 gives 50.
    Dim result As Integer = Convert.ToInt32(max * 100)

    If result < 0 Then
      result = 0
    ElseIf result > 100 Then
      result = 100
    End If

    ' The finished bitmap is handed to the picture box on its UI thread.
    outputPictureBox.Invoke(Sub() outputPictureBox.Image = outputImg)

    Return Nothing
  End Function

  ''' <summary>
  ''' Picks the NAudio input whose ProductName equals audioDeviceName; if several match, the last
  ''' one wins, and if none match, device 0 is used.
  ''' </summary>
  Public Sub startListenAudioVolume()
    If Not isAudioPresent Then Exit Sub
    Dim deviceId As Integer = 0

    Dim deviceCount As Integer = NAudio.Wave.WaveInEvent.DeviceCount
    deviceId = 0
    For i As Integer = 0 To deviceCount - 1
      Dim caps = NAudio.Wave.WaveInEvent.GetCapabilities(i)

      If String.Equals(caps.ProductName, audioDeviceName) Then
        deviceId = i
      End If

    Next

    ' The previous listener is disposed so only one WaveInEvent raises DataAvailable.
    If waveIn IsNot Nothing Then waveIn.Dispose()
    waveIn = New WaveInEvent
    waveIn.DeviceNumber = deviceId
    AddHandler waveIn.DataAvailable, AddressOf waveIn_DataAvailable
    ' 8 kHz mono with NAudio's default 16 bits, matching the 2-byte decoding in
    ' waveIn_DataAvailable.
    waveIn.WaveFormat = New WaveFormat(8000, 1)

    Try
      waveIn.StartRecording()
    Catch ex As Exception
    End Try
  End Sub

  Public Sub stopListenAudioVolume()
    If Not isAudioPresent Then Exit Sub
    Try
      waveIn.StopRecording()
    Catch ex As Exception

    End Try
  End Sub

  '##########################################################
  'PARAMS
  '##########################################################
  ''' <summary>
  ''' Shows the parameters dialog and initialize the capture device if necessary.
  ''' </summary>
  Public Sub showParams()
    ' A second request while the dialog is open is ignored.
    If settingsWindow.Visible Then Return
    comConnector.paramsShown = True
    comConnector.paramsResultOK = False
    'Re-check devices to make sure not remove from other processes
    checkDevices()
    ' ShowDialog blocks until the settings dialog closes; the overlay is hidden for that time.
    overlayWindow.Hide()
    settingsWindow.ShowDialog()

    overlayWindow.Show()

    ' check if the user comes back from settings
    InitCapture(True)

    ' Cleared only after the capture has been rebuilt, so comConnector sees the dialog as open
    ' until then.
    comConnector.paramsShown = False
  End Sub

  ''' <summary>
  ''' ShowDialog blocks, so this returns only when the overlay closes.
  ''' </summary>
  Public Sub showOverlay()
    Try
      InitCapture(True)
      overlayWindow.ShowDialog()
    Catch ex As Exception
      add2LogFile("videorecord", "CaptureControl.showOverlay exception", ex.ToString)
    End Try
  End Sub

  Public Sub Init(fileName As String)
    add2LogFile("videorecord", "CaptureControl.Init", fileName)
    Try
      Application.EnableVisualStyles()

      ' Device ids, name, volume, video choice and overlay position come from My.Settings; opacity
      ' comes from the registry text, default "1".
      videoDeviceId = My.Settings.videoDeviceId
      audioDeviceId = My.Settings.audioDeviceId


      overlayOpacity = Convert.ToDouble(Registry.GetValue(dallazaRegFolder, "opacity", "1"))

      videoName = My.Settings.VideoName
      volumeMicro = My.Settings.volumeMicro
      userWantsVideo = My.Settings.wantsVideoRecord

      ' setOverlayPos also writes the position back and saves My.Settings.
      setOverlayPos(My.Settings.overlayPoints.X, My.Settings.overlayPoints.Y)
      fps = 30

      ' A non-empty file name becomes the fixed final output path.
      If fileName <> Nothing Then imposedFinalName = fileName

      checkDevices()

      ' Creates VideoRecord and its tmp subfolder in one call.
      Directory.CreateDirectory(localFolder & "\VideoRecord\tmp")
      ' Cleared so the registry only holds a file recorded in this session.
      Registry.SetValue(garlatorRegFolder, "lastRecord", "")

      ' Only LastWrite changes are reported, which is what ffmpeg's snapshot overwrites produce.
      watcher = New FileSystemWatcher(localFolder & "\VideoRecord\tmp\")
      watcher.NotifyFilter = IO.NotifyFilters.LastWrite
      AddHandler watcher.Changed, AddressOf refreshPreviewOnRecord

      watcher.EnableRaisingEvents = True

    Catch ex As Exception
      add2LogFile("videorecord", "CaptureControl.Init exception", ex.ToString)
      Console.WriteLine(ex.Message)
    End Try

  End Sub

  ''' <summary>
  ''' Gives the imposed path, or &lt;VideoRecord&gt;\&lt;videoName&gt;-final&lt;extension&gt;. An
  ''' imposed .mp3 path is given the current extension: "a.mp3" with ".mp4" becomes "a.mp4" (Replace
  ''' changes every ".mp3" in the path).
  ''' </summary>
  Private Function getRecordingFilename() As String
    If imposedFinalName = Nothing Then
      Return localFolder & "\VideoRecord\" & videoName & "-final" & extension
    Else
      Dim imposedFile As String = imposedFinalName
      If imposedFile.EndsWith(".mp3") AndAlso extension <> ".mp3" Then
        imposedFile = imposedFile.Replace(".mp3", extension)
      End If
      Return imposedFile
    End If
  End Function

  ''' <summary>
  ''' Produces the final file from the recorded parts and publishes its path to the registry and
  ''' comConnector. It runs from ffmpeg's Exited event, or directly when stopping while paused, and
  ''' always ends by calling CanQuit.
  ''' </summary>
  Private Sub mergeRecords(sender As Object, e As EventArgs)
    Dim finalFile As String = getRecordingFilename()

    add2LogFile("videorecord", "mergeRecords", finalFile)

    Registry.SetValue(garlatorRegFolder, "lastRecord", finalFile)
    comConnector.recordedFileName = finalFile

    ' An existing final file is moved aside to -old and deleted; errors are only logged because of
    ' On Error Resume Next.
    If File.Exists(finalFile) Then
      add2LogFile("videorecord", "mergeRecords", "Removing final")

      On Error Resume Next
      File.Move(finalFile, localFolder & "\VideoRecord\" & videoName & "-old" & extension)

      add2LogFile("videorecord", "mergeRecords", "moving final", Err.Number, Err.Description)

      Threading.Thread.Sleep(50)

      File.Delete(localFolder & "\VideoRecord\" & videoName & "-old" & extension)

      add2LogFile("videorecord", "mergeRecords", "delete old", Err.Number, Err.Description)

      On Error GoTo 0

      Console.WriteLine("Removed final")
    End If

    Threading.Thread.Sleep(100)

    ' A single part is renamed directly, retrying every 100 ms up to 101 times (about 10 s) while
    ' ffmpeg may still hold the file; the logged count is 101 when all tries failed.
    If videoPart = 0 Then
      Dim attemps As Long

      On Error Resume Next
      For attemps = 0 To 100
        File.Move(localFolder & "\VideoRecord\" & videoName & "-part0" & extension, finalFile)

        If Err.Number = 0 Then
          Exit For
        End If
        add2LogFile("videorecord", "mergeRecords", Err.Number, Err.Description)
        Threading.Thread.Sleep(100)
        Err.Clear()
      Next

      add2LogFile("videorecord", "mergeRecords", "move to final, attempts", attemps)
      On Error GoTo 0

      lastRecord = finalFile
      ' Reset so the next recording chooses its extension again.
      extension = Nothing

      add2LogFile("videorecord", "mergeRecords: single file, quitting")
      CanQuit()
      Exit Sub
    End If

    Dim catProc As New Process

    catProc.StartInfo.FileName = ffmpeg_exe()
    catProc.StartInfo.UseShellExecute = False
    catProc.StartInfo.CreateNoWindow = True
    catProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
    catProc.EnableRaisingEvents = True

    ' Uses ffmpeg's concat protocol on the .ts parts: -y -i
    ' "concat:<VideoRecord>\__tmp0.ts|<VideoRecord>\__tmp1.ts" -c copy -bsf:a aac_adtstoasc
    ' "<final>".
    catProc.StartInfo.Arguments = "-y -i " & Chr(34) & "concat:"
    For i As Integer = 0 To videoPart
      Dim partFile As String = localFolder & "\VideoRecord\__tmp" & Convert.ToString(i) & ".ts"
      Dim count As Integer

      ' Waits up to about 10 s for each part's .ts, which postProcessPart only creates once the
      ' conversion has finished.
      For count = 0 To 100
        If File.Exists(partFile) Then
          Exit For
        End If
        Threading.Thread.Sleep(100)
      Next
      add2LogFile("videorecord", "mergeRecords: tmp file after attempts:", count, i, videoPart)


      ' A missing part abandons the merge, leaving the parts in place.
      If Not File.Exists(partFile) Then
        extension = Nothing
        Console.WriteLine("No tmp file ! quitting")
        add2LogFile("videorecord", "mergeRecords: No tmp file ! quitting", i, videoPart)
        CanQuit()
        Exit Sub
      End If

      catProc.StartInfo.Arguments &= partFile
      If i < videoPart Then catProc.StartInfo.Arguments &= "|"
    Next

    If extension <> ".mp3" Then
      lastRecord = finalFile
      catProc.StartInfo.Arguments &= Chr(34) & " -c copy -bsf:a aac_adtstoasc " & Chr(34) & lastRecord & Chr(34)
    Else
      lastRecord = finalFile
      catProc.StartInfo.Arguments &= Chr(34) & " -acodec copy " & Chr(34) & finalFile & Chr(34)
    End If

    Console.WriteLine(">" & catProc.StartInfo.Arguments)
    ' Start does not wait; CanQuit below runs while the concatenation may still be in progress.
    catProc.Start()

    extension = Nothing

    add2LogFile("videorecord", "mergeRecords DONE, quitting")
    CanQuit()
  End Sub

  ''' <summary>
  ''' Runs on the Exited event of a recording ffmpeg with the part number captured at launch. It
  ''' remuxes the part into MPEG-TS with the h264 Annex B filter so the parts can be joined by the
  ''' concat protocol. A missing part file leaves no .ts, and mergeRecords then gives up after its
  ''' wait.
  ''' </summary>
  Private Sub postProcessPart(part As Integer)
    Try
      add2LogFile("videorecord", "postProcessPart ...")
      Dim transcoder As Process = New Process

      transcoder.StartInfo.FileName = ffmpeg_exe()
      transcoder.StartInfo.UseShellExecute = False
      transcoder.StartInfo.CreateNoWindow = True
      transcoder.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
      transcoder.EnableRaisingEvents = True

      Console.WriteLine(">" & localFolder & "\VideoRecord\" & videoName & "-part" & Convert.ToString(part) & extension)

      If File.Exists(localFolder & "\VideoRecord\" & videoName & "-part" & Convert.ToString(part) & extension) Then

        Dim tsFile As String = localFolder & "\VideoRecord\__tmp" & Convert.ToString(part) & ".ts"
        transcoder.StartInfo.Arguments = "-y -i " & Chr(34) & localFolder & "\VideoRecord\" & videoName & "-part" & Convert.ToString(part) & extension & Chr(34) & " " &
                "-c copy -bsf:v h264_mp4toannexb " &
                " -f mpegts " & Chr(34) & tsFile & ".part" & Chr(34)
        transcoder.Start()
        ' The merge joins each __tmp file as soon as it exists, so the part takes that name only
        ' once it is whole.
        transcoder.WaitForExit()
        File.Move(tsFile & ".part", tsFile)
        add2LogFile("videorecord", "postProcessPart DONE")
      Else
        Console.WriteLine("Doesn't exist")
      End If
    Catch ex As Exception
      add2LogFile("videorecord", "postProcessPart exception", ex.ToString)
    End Try
  End Sub

  ''' <summary>
  ''' Assigning the Double to Integer rounds: 10 gives 256, and 3 gives 76.8, stored as 77.
  ''' </summary>
  Public Sub setVolumeMicro(volume As Integer)
    volumeMicro = volume * 25.6
  End Sub

  Public Sub closeSettings()
    settingsWindow.Close()
  End Sub

  ''' <summary>
  ''' Stops any ffmpeg, disposes comConnector and exits the message loop; RequestQuit is the entry
  ''' point that waits for a pending merge.
  ''' </summary>
  Public Sub Quit()
    add2LogFile("videorecord", "Quit", (captureDevice IsNot Nothing))
    ' ffmpeg is told to stop whenever one was started, with or without a capture device.
    If proc IsNot Nothing Then
      quitFFmpeg()
    End If
    comConnector.Dispose()
    Application.Exit()
  End Sub

  ''' <summary>
  ''' Moves the overlay and saves the point to My.Settings at once, so it survives a restart.
  ''' </summary>
  Sub setOverlayPos(x As Integer, y As Integer)
    Dim pos As Point = New Point(x, y)
    overlayPositions.Clear()
    My.Settings.overlayPoints = pos
    overlayWindow.Location = pos
    My.Settings.Save()
  End Sub

  'COUNTDOWN
  Public time As Integer

  ''' <summary>
  ''' Sets time to 3 and starts the countdown form's Timer1 at 1000 ms; nothing is shown once that
  ''' form has been disposed.
  ''' </summary>
  Public Sub doCountDown()
    time = 3

    If Not countDownWindow.IsDisposed Then
      countDownWindow.Timer1.Interval = 1000
      countDownWindow.Timer1.Start()

      countDownWindow.Show()
    End If
  End Sub

  ''' <summary>
  ''' Forces hWnd to the foreground and returns True when SetForegroundWindow succeeded or hWnd
  ''' already was the foreground window.
  ''' </summary>
  Public Function ForceForegroundWindow(hWnd As IntPtr) As Boolean
    If hWnd = GetForegroundWindow() Then Return True

    Dim res As Long
    Dim foreThread As Int32 = GetWindowThreadProcessId(GetForegroundWindow, 0)
    Dim appThread As Int32 = GetWindowThreadProcessId(hWnd, 0)

    ' When the windows belong to different threads, the input queues are joined only around the
    ' SetForegroundWindow call and detached again right after.
    If foreThread <> appThread Then
      AttachThreadInput(foreThread, appThread, True)
      res = SetForegroundWindow(hWnd)
      AttachThreadInput(foreThread, appThread, False)
    Else
      res = SetForegroundWindow(hWnd)
    End If

    ' A minimized window is restored, any other one is shown.
    ShowWindow(hWnd, IIf(IsIconic(hWnd), ShowWindowCommands.SW_RESTORE, ShowWindowCommands.SW_SHOW))

    Return res <> 0
  End Function

End Module
