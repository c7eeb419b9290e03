Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports NUnit.Framework
Imports videorecord

''' <summary>
''' Drives CaptureControl in this process as Overlay.WndProc does for each command, with a
''' Connector made without its constructor (the overlay's window, which registers it in the
''' Running Object Table, cannot be created here) and no callback window.
''' </summary>
<TestFixture>
Public Class CaptureTests
    Const Reg As String = CaptureControl.garlatorRegFolder
    Private Shared ReadOnly Home As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    ''' <summary>
    ''' Where the log is expected once sp_myDocumentsFolder points at Home/configured.
    ''' </summary>
    Private Shared ReadOnly LogFile As String = Path.Combine(Home, "configured", "garlator", "garlator.log")

    Shared Sub New()
        ' Read once by StringManager when the overlay is made, so set before Mono's JIT can run
        ' CaptureControl's initializer, which it does on compiling a method that uses it.
        Registry.SetValue(Reg, "InstallationLanguage", "12")
        ' The log's folder must exist before initDebugFile writes there.
        Directory.CreateDirectory(Path.GetDirectoryName(LogFile))
        Interaction.SaveSetting("VideiLive", "Settings", "sp_myDocumentsFolder", Path.Combine(Home, "configured"))
    End Sub

    <OneTimeSetUp>
    Public Sub StartAsMainDoes()
        initDebugFile()
        ' -1 is out of range, as 9 is in the size test below, which there falls back to 352 by
        ' 288; the first test expects that size.
        Global.videorecord.My.MySettings.Default.videoResolution = -1
        CaptureControl.Init(Nothing)
        ' GetUninitializedObject skips every constructor, so no overlay window or table entry is
        ' made. The hook field that constructor would set is filled by reflection so calls that
        ' use it don't meet Nothing.
        Dim connector = CType(FormatterServices.GetUninitializedObject(GetType(Connector)), Connector)
        GetType(Connector).GetField("hook", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(connector, New ROTHook)
        CaptureControl.comConnector = connector
    End Sub

    <SetUp>
    Public Sub Defaults()
        ' Tests change these shared values, so each test starts from video on, no imposed name and
        ' quality 1.
        CaptureControl.userWantsVideo = True
        CaptureControl.imposedFinalName = Nothing
        Registry.SetValue(Reg, "sp_quality", "1")
    End Sub

    Private Shared Function Record(seconds As Double) As String
        CaptureControl.StartCapture()
        Thread.Sleep(CInt(seconds * 1000))
        CaptureControl.StopCapture()
        ' The final file exists only after the merge, so the name is read afterwards.
        WaitForMerge()
        Return CStr(CaptureControl.lastRecord)
    End Function

    ''' <summary>Waits, up to 20 s, until the condition holds; the caller then asserts it.</summary>
    Private Shared Sub WaitUntil(condition As Func(Of Boolean))
        Dim clock = Stopwatch.StartNew()
        While Not condition() AndAlso clock.ElapsedMilliseconds < 20000
            ' Lets the form messages queued on this thread run while waiting. After 20 s the loop
            ' ends even if the condition is false.
            Application.DoEvents()
            Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>The log as it stands, read while the program's threads may be writing it.</summary>
    Private Shared Function ReadLog() As String
        ' FileShare.ReadWrite lets the open succeed while the program holds the log open for
        ' writing.
        Using reader As New StreamReader(New FileStream(LogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Return reader.ReadToEnd()
        End Using
    End Function

    Private Shared Sub WaitForMerge()
        ' quitNotPossible is the busy flag held during the merge.
        WaitUntil(Function() Not CaptureControl.quitNotPossible)
        Assert.That(CaptureControl.quitNotPossible, Iz.False, "the merge never finished")
    End Sub

    ''' <summary>What ffprobe shows of a file's entries, one csv line each.</summary>
    Private Shared Function Probe(file As String, entries As String) As String
        ' csv=p=0 prints bare values, one stream per line, such as "h264,video,352,288".
        ' Backslashes become slashes for the Unix path.
        Dim info As New ProcessStartInfo("ffprobe", "-v error -show_entries " & entries & " -of csv=p=0 """ & file.Replace("\", "/") & """")
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using p = Process.Start(info)
            Dim text = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text.Trim()
        End Using
    End Function

    Private Shared Function Duration(file As String) As Double
        ' The join runs after the stop returns, so wait until the final file reads whole.
        Dim seconds As Double = 0
        ' Up to 100 tries 100 ms apart, about 10 s. It gives 0 if the length never reads, which a
        ' > 0 check catches.
        For attempt = 1 To 100
            ' Invariant culture, so a point decimal parses in any locale.
            If Double.TryParse(Probe(file, "format=duration"), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, seconds) Then Exit For
            Thread.Sleep(100)
        Next
        Return seconds
    End Function

    ''' <summary>One of CaptureControl's private fields.</summary>
    Private Shared Function Field(name As String) As FieldInfo
        ' Nothing if no private static field has that name.
        Return GetType(CaptureControl).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static)
    End Function

    Private Shared Function Overlay() As Overlay
        Return CType(Field("overlayWindow").GetValue(Nothing), Overlay)
    End Function

    ''' <summary>Sends a signal (STOP, CONT) to a process, as a busy machine would hold it.</summary>
    Private Shared Sub Signal(target As Process, name As String)
        ' kill -STOP freezes the process and -CONT resumes it.
        Dim info As New ProcessStartInfo("kill", "-" & name & " " & target.Id)
        info.UseShellExecute = False
        Process.Start(info).WaitForExit()
    End Sub

    <Test>
    Public Sub VideoRecordingEndsAsPlayableMp4AtTheChosenSize()
        Dim final = Record(3)
        Assert.That(final, Does.EndWith("vid-final.mp4"))
        ' 352 by 288 is the fallback size from the setup's -1.
        Assert.That(Probe(final, "stream=codec_type,codec_name,width,height").Replace(vbCr, ""),
                    Does.Contain("h264,video,352,288").And.Contain("aac,audio"))
        ' The connector reports the same file as lastRecord.
        Assert.That(CaptureControl.comConnector.RecordedFile(), Iz.EqualTo(final))
        Assert.That(Registry.GetValue(Reg, "lastRecord", ""), Iz.EqualTo(final))
        Assert.That(CaptureControl.comConnector.RecordedIsVideo(), Iz.True)
    End Sub

    <Test>
    Public Sub AudioOnlyRecordingIsAnMp3()
        CaptureControl.userWantsVideo = False
        Dim final = Record(2)
        Assert.That(final, Does.EndWith(".mp3"))
        ' An exact match, so the file holds a single stream.
        Assert.That(Probe(final, "stream=codec_type,codec_name"), Iz.EqualTo("mp3,audio"))
    End Sub

    <Test>
    Public Sub PauseAndResumeJoinTwoPartsAndCountOnlyRecordedTime()
        CaptureControl.userWantsVideo = False
        CaptureControl.StartCapture()
        Thread.Sleep(2000)
        ' The first part's ffmpeg is held until the pause has returned, so it exits late.
        Dim firstPart = CType(Field("proc").GetValue(Nothing), Process)
        ' Frozen, this ffmpeg can't finish before PauseCapture returns. The pause must cope with a
        ' part that ends late.
        Signal(firstPart, "STOP")
        CaptureControl.PauseCapture()
        Signal(firstPart, "CONT")
        ' The position at the pause, in the same unit GetRecordDuration gives.
        Dim atPause = CaptureControl.comConnector.RecordPosition()
        Thread.Sleep(1000)
        Assert.That(CaptureControl.GetRecordDuration(), Iz.EqualTo(atPause), "the pause is not counted")
        ' The second call resumes, starting a second part.
        CaptureControl.PauseCapture()
        Thread.Sleep(2000)
        CaptureControl.StopCapture()
        WaitForMerge()
        ' About 2 s before the pause and 2 s after it; the paused second would push the total
        ' toward 5 s.
        Assert.That(CaptureControl.GetRecordDuration(), Iz.InRange(3900, 5000))
        Dim folder = Path.GetDirectoryName(CStr(CaptureControl.lastRecord).Replace("\", "/"))
        Dim part0 = Duration(Path.Combine(folder, "__tmp0.ts")), part1 = Duration(Path.Combine(folder, "__tmp1.ts"))
        Assert.That(part0, Iz.GreaterThan(0), "the first part was never remuxed")
        ' The join's ffmpeg runs on after the merge clears the busy flag.
        Dim atLeast = Math.Max(part0, part1) * 1.5, joined As Double
        WaitUntil(Function()
                      joined = Duration(CStr(CaptureControl.lastRecord))
                      Return joined > atLeast
                  End Function)
        Assert.That(joined, Iz.GreaterThan(atLeast))
    End Sub

    <Test>
    Public Sub ImposedMp3NameTakesTheVideoExtension()
        Dim imposed = Path.Combine(Home, "imposed.mp3")
        CaptureControl.comConnector.FileToRecord(imposed)
        ' Video is on by default, so the imposed .mp3 name comes back with .mp4.
        Assert.That(Record(2), Iz.EqualTo(Path.ChangeExtension(imposed, ".mp4")))
        Assert.That(File.Exists(Path.ChangeExtension(imposed, ".mp4")), Iz.True)
    End Sub

    <Test>
    Public Sub PlayStartsTheLastRecordingFromFromMsAndPauseHoldsIt()
        CaptureControl.userWantsVideo = False
        Dim final = Record(3)
        CaptureControl.playFromMs = 1000
        CaptureControl.playToMs = -1
        CaptureControl.play()
        Dim player = Overlay().mediaPlayer
        Assert.That(player.URL, Iz.EqualTo(final))
        ' The player's position is in seconds, so 1000 ms reads as about 1.0.
        Assert.That(player.Ctlcontrols.currentPosition, Iz.InRange(1.0, 1.3))
        Thread.Sleep(500)
        ' Half a second into playback the duration reads in this range.
        Assert.That(CaptureControl.GetRecordDuration(), Iz.InRange(450, 1500))
        CaptureControl.PauseCapture()
        Dim held = CaptureControl.GetRecordDuration()
        Thread.Sleep(300)
        ' While paused, the value stays fixed.
        Assert.That(CaptureControl.GetRecordDuration(), Iz.EqualTo(held))
        CaptureControl.StopCapture()
        ' Stopping also clears the player's file.
        Assert.That(player.URL, Iz.Empty)
    End Sub

    <Test>
    Public Sub QualityFollowsSpQualityAndFallsBackToMedium()
        Dim quality = GetType(CaptureControl).GetMethod("GetQualitySetting", BindingFlags.NonPublic Or BindingFlags.Static)
        ' Each row is sp_quality, video rate, audio rate. "3" and "-1" both give the medium pair,
        ' 396k and 64k.
        For Each pair In {({"0", "180k", "32k"}), ({"2", "752k", "128k"}), ({"3", "396k", "64k"}), ({"-1", "396k", "64k"})}
            Registry.SetValue(Reg, "sp_quality", pair(0))
            Assert.That(quality.Invoke(Nothing, {"video"}), Iz.EqualTo(pair(1)), "video for " & pair(0))
            Assert.That(quality.Invoke(Nothing, {"audio"}), Iz.EqualTo(pair(2)), "audio for " & pair(0))
        Next
    End Sub

    <Test>
    Public Sub SavedSizeIsUsedWhenInRangeElseTheWidthNearest320()
        Global.videorecord.My.MySettings.Default.videoResolution = 2
        CaptureControl.InitCapture(False)
        ' A saved index in range picks its size; index 2 is 1280 by 720.
        Assert.That(CaptureControl.videoResolution, Iz.EqualTo(New Drawing.Size(1280, 720)))
        Global.videorecord.My.MySettings.Default.videoResolution = 9
        CaptureControl.InitCapture(False)
        Assert.That(CaptureControl.videoResolution, Iz.EqualTo(New Drawing.Size(352, 288)))
        ' An index out of range is replaced in the settings by 1, the index of the size used.
        Assert.That(Global.videorecord.My.MySettings.Default.videoResolution, Iz.EqualTo(1))
    End Sub

    <Test>
    Public Sub LanguageFollowsInstallationLanguage()
        ' InstallationLanguage "12", set in the shared constructor, gives these French strings.
        Assert.That(StringManager.getString("cancelButtonText"), Iz.EqualTo("Annuler"))
        Assert.That(Overlay().Text, Iz.EqualTo("Veuillez patienter..."))
    End Sub

    <Test>
    Public Sub DraggingMovesTheOverlayAndSavesItsPlace()
        Dim form = Overlay()
        ' Calls the private mouse handlers directly, with the button pressed at (10, 20) inside
        ' the form.
        Dim raise = Sub(name As String, buttons As MouseButtons) GetType(Overlay).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form, New MouseEventArgs(buttons, 1, 10, 20, 0)})
        raise("Overlay_MouseDown", MouseButtons.Left)
        raise("Overlay_MouseMove", MouseButtons.Left)
        Dim expected = Control.MousePosition
        ' The form moves so the pressed point stays under the cursor: the mouse position minus
        ' (10, 20).
        expected.Offset(-10, -20)
        Assert.That(form.Location, Iz.EqualTo(expected))
        Assert.That(Global.videorecord.My.MySettings.Default.overlayPoints, Iz.EqualTo(expected))
    End Sub

    <Test>
    Public Sub SettingsOkSavesTheChoicesAndTheRegistryFlags()
        Dim dialog = CType(Field("settingsWindow").GetValue(Nothing), DeviceSettings)
        dialog.countdownBeforeRecordForm.Checked = False
        dialog.showInStudioModeForm.Checked = True
        dialog.saveVideoForm.Checked = False
        GetType(DeviceSettings).GetMethod("okButtonForm_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, {Nothing, EventArgs.Empty})
        Assert.That(Registry.GetValue(Reg, "enableCountDown", ""), Iz.EqualTo("0"))
        ' A checked box is stored as "-1", VB's True as a number; an unchecked one as "0".
        Assert.That(Registry.GetValue(Reg, "showParamOnStudioMode", ""), Iz.EqualTo("-1"))
        Assert.That(Global.videorecord.My.MySettings.Default.wantsVideoRecord, Iz.False)
        Assert.That(CaptureControl.userWantsVideo, Iz.False)
        Assert.That(CaptureControl.comConnector.paramsResultOK, Iz.True)
    End Sub

    <Test>
    Public Sub LogGoesToTheConfiguredFolderElseBesideIt()
        ' The setup's Init wrote into the configured folder.
        Assert.That(ReadLog(), Does.Contain("[videorecord] CaptureControl.Init"))
        Dim bare = Path.Combine(Home, "bare") & Path.DirectorySeparatorChar
        ' This folder has no garlator subfolder, so the log goes straight into it.
        Directory.CreateDirectory(bare)
        Interaction.SaveSetting("VideiLive", "Settings", "sp_myDocumentsFolder", bare)
        initDebugFile()
        add2LogFile("test", "fallback")
        Assert.That(File.ReadAllText(bare & "garlator.log"), Does.Contain("[test] fallback"))
        ' Restored so later tests log to the configured folder again.
        Interaction.SaveSetting("VideiLive", "Settings", "sp_myDocumentsFolder", Path.Combine(Home, "configured"))
        initDebugFile()
    End Sub

    <Test>
    Public Sub QuitWaitsForTheStopInProgress()
        CaptureControl.userWantsVideo = False
        CaptureControl.StartCapture()
        Thread.Sleep(1500)
        ' Only log text after this length is checked below.
        Dim log = ReadLog()
        CaptureControl.StopCapture()
        ' The quit comes while the stop's merge is still running.
        CaptureControl.RequestQuit()
        WaitForMerge()
        ' CanQuit clears the busy flag before it runs the deferred quit.
        Dim after = ""
        WaitUntil(Function()
                      after = ReadLog().Substring(log.Length)
                      Return after.Contains("Connector.Dispose")
                  End Function)
        Assert.That(after.IndexOf("mergeRecords: single file"), Iz.GreaterThanOrEqualTo(0))
        ' The merge's entry is written before the connector is disposed, so the quit waited for
        ' it.
        Assert.That(after.IndexOf("Connector.Dispose"), Iz.GreaterThan(after.IndexOf("mergeRecords: single file")))
    End Sub

    <Test>
    Public Sub QuitWhileRecordingWithoutCameraStopsFFmpeg()
        ' The saved camera index is past the list, as when the camera was unplugged, and no capture
        ' device was made.
        CaptureControl.videoDeviceId = 1
        ' Clearing the capture device makes the recording run without a camera.
        Field("captureDevice").SetValue(Nothing, Nothing)
        CaptureControl.StartCapture()
        Thread.Sleep(1000)
        Dim ffmpeg = CType(Field("proc").GetValue(Nothing), Process)
        CaptureControl.RequestQuit()
        ' The quit must end this ffmpeg within 20 s.
        Dim exited = ffmpeg.WaitForExit(20000)
        If Not exited Then ffmpeg.StandardInput.WriteLine("q") ' so that no recording is left running
        ' The camera and no chosen extension again, as the next start of the program has them.
        CaptureControl.videoDeviceId = 0
        Field("extension").SetValue(Nothing, Nothing)
        Assert.That(exited, Iz.True, "ffmpeg was never told to stop")
    End Sub
End Class
