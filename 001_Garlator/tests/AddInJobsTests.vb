Imports System.Diagnostics
Imports System.IO
Imports NUnit.Framework

''' <summary>
''' The add-in's jobs, each run in the host stand-in as PowerPoint would: its start, then one
''' command a line, reading what the engine stand-in was asked and the ribbon the host prints.
''' </summary>
<TestFixture>
Public Class AddInJobsTests

    ''' <summary>Everything the host printed for each command; the start is under "".</summary>
    Private Shared Function RunHost(ParamArray commands As String()) As Dictionary(Of String, String)
        ' Runs host.exe under mono, with its path quoted so a test folder with spaces still passes
        ' as one argument; redirection needs UseShellExecute off.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(TestContext.CurrentContext.TestDirectory, "host.exe") & """")
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        info.RedirectStandardOutput = True
        Dim output As String
        Using host = Process.Start(info)
            ' Each command goes in as one line.
            For Each typed In commands
                host.StandardInput.WriteLine(typed)
            Next
            ' Closing input tells the host there are no more commands. Reading all output before
            ' WaitForExit keeps a full output pipe from blocking both processes.
            host.StandardInput.Close()
            output = host.StandardOutput.ReadToEnd()
            host.WaitForExit()
        End Using
        ' Replies are keyed by command and its occurrence: "select 3", "select 3#2", ...
        Dim replies As New Dictionary(Of String, String)
        ' Anything printed before the first command line belongs to the load and is kept under the
        ' empty key.
        Dim key As String = ""
        replies(key) = ""
        ' CRs are dropped so both line endings split on LF. Output that ends in LF leaves one
        ' empty last piece, which adds a lone vbLf to the last reply; the btnUpdates test counts
        ' on that.
        For Each line In output.Replace(vbCr, "").Split(CChar(vbLf))
            ' A line starting with "> " opens the reply of the command written after it.
            If line.StartsWith("> ") Then
                key = line.Substring(2)
                ' A repeated command gets the first free number from 2 up. For a second "ribbon",
                ' "ribbon" is taken, so the key becomes "ribbon#2"; a third gets "ribbon#3".
                Dim n = 2
                While replies.ContainsKey(key)
                    key = line.Substring(2) & "#" & n
                    n += 1
                End While
                ' A command that prints nothing keeps "" as its reply, which the Iz.Empty checks
                ' test.
                replies(key) = ""
            Else
                ' Each line is kept with a trailing LF, so one printed line reads as "text" &
                ' vbLf.
                replies(key) &= line & vbLf
            End If
        Next
        Return replies
    End Function

    ''' <summary>The printed state of one control: its label, enabled, visible, checked.</summary>
    Private Shared Function Control(ribbon As String, name As String) As String
        ' The name must be followed by a space, so one control's name can't match a longer name
        ' that starts with it. Example: a line "tglConf "Text 27 label" enabled=True ..." gives
        ' back everything after "tglConf ".
        For Each line In ribbon.Split(CChar(vbLf))
            If line.Trim().StartsWith(name & " ") Then Return line.Trim().Substring(name.Length + 1)
        Next
        ' Nothing when no printed line names the control, so the assertion on it fails.
        Return Nothing
    End Function

    <Test>
    Public Sub LoadSetsTheEngineLabelsAndTheStoredModeThenChecksTheLicence()
        ' No commands: the only reply is the load.
        Dim start = RunHost()("")
        Assert.That(start, Does.Contain("engine: InitHandler()"))
        Assert.That(Control(start, "tabGarlator"), Does.StartWith("""GARLATOR"""))
        ' The engine's GetString shown returns "Text <id> label", so this label comes from text
        ' 27.
        Assert.That(Control(start, "tglConf"), Iz.EqualTo("""Text 27 label"" enabled=True visible=True checked=True"))
        Assert.That(Control(start, "btnConf_SmartOutput"), Does.StartWith("""Text 963"""))
        Assert.That(Control(start, "menuGarlator"), Does.StartWith("""Garlator conference"""))
        ' With no stored mode, conference (2) is set, and the licence code is read twice right
        ' after it, on consecutive lines.
        Assert.That(start, Does.Contain("engine: SetGarlatorMode(2)" & vbLf & "engine: CurrentLicenceCode()" & vbLf & "engine: CurrentLicenceCode()"))
    End Sub

    <Test>
    Public Sub StoredStudioModeIsRestoredAtLoad()
        ' The host reads the stored mode at load, so it must be written before the host starts.
        Interaction.SaveSetting("VideiLive", "Settings", "currentmode", "3")
        Try
            Dim start = RunHost()("")
            Assert.That(start, Does.Contain("engine: SetGarlatorMode(3)"))
            Assert.That(Control(start, "tglStudio"), Does.EndWith("checked=True"))
        Finally
            ' Deleted even on failure, so later runs start in conference mode again.
            Interaction.DeleteSetting("VideiLive", "Settings", "currentmode")
        End Try
    End Sub

    <Test>
    Public Sub ModeTogglesSwitchTheToolbarAndTheEngine()
        Dim replies = RunHost("tglStudio", "ribbon", "tglConf", "ribbon")
        ' An exact match: the toggle calls nothing on the engine but the mode change.
        Assert.That(replies("tglStudio"), Iz.EqualTo("engine: SetGarlatorMode(3)" & vbLf))
        Dim studio = replies("ribbon")
        Assert.That(Control(studio, "menuGarlator"), Does.StartWith("""Garlator studio"""))
        Assert.That(Control(studio, "tglStudio"), Does.EndWith("checked=True"))
        Assert.That(Control(studio, "tglConf"), Does.EndWith("checked=False"))
        Assert.That(Control(studio, "grpStudioInsert"), Does.Contain("visible=True"))
        Assert.That(Control(studio, "btnListenSound"), Does.Contain("visible=True"))
        Assert.That(replies("tglConf"), Iz.EqualTo("engine: SetGarlatorMode(2)" & vbLf))
        ' The second "ribbon" in the same run.
        Dim conference = replies("ribbon#2")
        Assert.That(Control(conference, "menuGarlator"), Does.StartWith("""Garlator conference"""))
        Assert.That(Control(conference, "grpStudioInsert"), Does.Contain("visible=False"))
        Assert.That(Control(conference, "btnEraseSound"), Does.Contain("visible=False"))
    End Sub

    <Test>
    Public Sub RecordAndStopCallTheEngineByModeWithoutActivatingPowerPointOnRecord()
        Dim replies = RunHost("btnRecord", "btnStop", "tglStudio", "btnRecord", "btnStop")
        ' An exact match: starting a record doesn't bring PowerPoint forward.
        Assert.That(replies("btnRecord"), Iz.EqualTo("engine: StartConferenceRecord()" & vbLf))
        ' Stopping a conference record does bring PowerPoint forward, after the engine call.
        Assert.That(replies("btnStop"), Iz.EqualTo("engine: StopConferenceRecord()" & vbLf & "PowerPoint: Activate" & vbLf))
        ' After tglStudio, the same buttons go to the studio calls.
        Assert.That(replies("btnRecord#2"), Iz.EqualTo("engine: StartStudioRecord()" & vbLf))
        Assert.That(replies("btnStop#2"), Does.StartWith("engine: StopStudioRecord()"))
    End Sub

    <Test>
    Public Sub SettingsButtonsOpenTheirPagesAndSettingsRereadsTheLabels()
        Dim pages = New Dictionary(Of String, Integer) From {
            {"btnConf_Presentation", 1}, {"btnConf_Settings", 2}, {"btnConf_FTP", 3}, {"btnConf_Wheel", 5}, {"btnConf_Quiz", 6},
            {"btnConf_SCORM", 7}, {"btnConf_SmartOutput", 8}, {"btnConf_Theme", 10}, {"btnConf_VideoServer", 12}, {"btnConf_Capture", 13}}
        ' All ten buttons run in one host, and none repeats, so no "#n" keys appear.
        Dim replies = RunHost(pages.Keys.ToArray())
        For Each page In pages
            Assert.That(replies(page.Key), Does.StartWith("engine: ShowConfigPage(" & page.Value & ")" & vbLf), page.Key)
            ' Only the general settings page rereads the labels through GetString.
            Assert.That(replies(page.Key).Contains("GetString"), Iz.EqualTo(page.Key = "btnConf_Settings"), page.Key)
        Next
    End Sub

    <Test>
    Public Sub MenuCommandsAndStudioInsertsReachTheEngine()
        Dim calls = New Dictionary(Of String, String) From {
            {"btnGlobal", "ImportGlobalMedia()"}, {"btnCreate", "generateAllSlides()"}, {"btnLicenses", "ShowAbout()"}, {"btnMicVol", "CalibrateMicrophone()"},
            {"btnInsertScrapbook", "AddStudioEureki()"}, {"btnInsertVideo", "AddStudioVideo()"}, {"btnInsertQuiz", "AddStudioQuiz()"}}
        Dim replies = RunHost(calls.Keys.ToArray())
        For Each c In calls
            ' StartsWith, because more can follow the engine call, such as PowerPoint coming
            ' forward after a window.
            Assert.That(replies(c.Key), Does.StartWith("engine: " & c.Value & vbLf), c.Key)
        Next
    End Sub

    <Test>
    Public Sub SlideSoundFollowsTheRecordedStateOfTheSelectedSlide()
        ' Sequence: studio mode, select 3 (asked), record and stop (slide 3 is now recorded),
        ' select 3 again (not asked), activate, select 3 (asked again, now true), then listen and
        ' erase with a ribbon read after each.
        Dim replies = RunHost("tglStudio", "select 3", "btnRecord", "btnStop", "select 3", "activate", "select 3", "ribbon",
                              "btnListenSound", "btnEraseSound", "ribbon")
        Assert.That(replies("select 3"), Iz.EqualTo("engine: CurrentStudioSlideIsRecorded()" & vbLf))
        Assert.That(replies("select 3#2"), Iz.Empty, "the same slide is not asked again")
        Assert.That(replies("select 3#3"), Iz.EqualTo("engine: CurrentStudioSlideIsRecorded()" & vbLf), "activation resets")
        Assert.That(Control(replies("ribbon"), "btnListenSound"), Does.Contain("enabled=True"))
        Assert.That(Control(replies("ribbon"), "btnEraseSound"), Does.Contain("enabled=True"))
        ' The listen button opens the grid on the selected slide's id, 3.
        Assert.That(replies("btnListenSound"), Iz.EqualTo("grid: ShowMedia(3)" & vbLf))
        Assert.That(replies("btnEraseSound"), Does.StartWith("engine: DeleteStudioSlide()"))
        ' After the erase, both sound buttons turn off again.
        Assert.That(Control(replies("ribbon#2"), "btnListenSound"), Does.Contain("enabled=False"))
        Assert.That(Control(replies("ribbon#2"), "btnEraseSound"), Does.Contain("enabled=False"))
    End Sub

    <Test>
    Public Sub PublishAndPreviewsAndPrintsReachTheEngine()
        Dim replies = RunHost("btnPublish", "btnPlay0", "btnPlay1", "btnPlay2", "btnFlashPrint0", "btnFlashPrint1", "btnFlashPrint2")
        ' The wizard closes without publishing, so PowerPoint comes forward after it as well.
        Assert.That(replies("btnPublish"), Iz.EqualTo("engine: ShowPublicationWizard2()" & vbLf & "PowerPoint: Activate" & vbLf & "PowerPoint: Activate" & vbLf))
        ' Kinds 0, 1 and 2 each pass their number straight through.
        For i = 0 To 2
            Assert.That(replies("btnPlay" & i), Does.StartWith("engine: PreviewInBrowserEx(" & i & ")"))
            Assert.That(replies("btnFlashPrint" & i), Does.StartWith("engine: PublishGarlatorLigthEx(" & i & ")"))
        Next
    End Sub

    <Test>
    Public Sub GridOpensOnceWhenTheEngineAllowsIt()
        ' With no slide selected, CanOpenGrid gives False and no grid opens; after "select 2" it
        ' gives True.
        Dim replies = RunHost("btnRess", "select 2", "btnRess")
        Assert.That(replies("btnRess"), Does.StartWith("engine: CanOpenGrid()").And.Not.Contain("grid: Show"))
        Assert.That(replies("btnRess#2"), Does.StartWith("engine: CanOpenGrid()"))
        ' Two pieces mean exactly one "grid: Show" in the reply.
        Assert.That(Split(replies("btnRess#2"), "grid: Show").Length, Iz.EqualTo(2), "the grid opens once")
    End Sub

    <Test>
    Public Sub UpdatesDoNothingWithoutALicenceAndUnloadReleasesTheEngine()
        Dim replies = RunHost("btnUpdates")
        ' With no licence code, nothing follows the read. UnInitHandler lands in this reply
        ' because the unload at end of input prints after the last command; the final vbLf comes
        ' from RunHost's empty last piece.
        Assert.That(replies("btnUpdates"), Iz.EqualTo("engine: CurrentLicenceCode()" & vbLf & "engine: UnInitHandler()" & vbLf & vbLf))
    End Sub
End Class
