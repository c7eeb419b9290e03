' Drives a PowerPoint ribbon tab that sends its buttons to the garlator object and keeps the
' ribbon in step with its conference/studio mode. On load it labels every control from garlator's
' string table, restores the mode from the registry and passes that mode to garlator. Most clicks
' go through wrapperCall, which stores the button id in the shared operation field, calls
' Modality.Start and then starts one worker thread running TreadBody; TreadBody calls garlator and
' always ends with Modality.Finish. The grid button also sets isBusy and enables Timer1, so the
' grid opens only after the worker's ready callback clears the flag. Selection-change hooks enable
' the studio sound buttons only on slides that have a recording.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.Threading
Imports VBIDE
Imports Office = Microsoft.Office.Core
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint
Imports Microsoft.Win32
Imports Microsoft.Office.Tools.Ribbon
Imports System.WIN32_API
Imports System.Windows.Forms
Public Class Ribbon


    ''' <summary>
    ''' Labels come first so the toolbar update and later steps act on controls that already have
    ''' their text.
    ''' </summary>
    Private Sub Ribbon_Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs) Handles MyBase.Load

        add2LogFile("NET add-in", "Ribbon_Load")
        updateLabels()

        add2LogFile("NET add-in", "Ribbon_Load", "updateToolbar ...")

        ' From here on, an error only skips its own statement, so a failing license or version
        ' check cannot stop the steps after it. If reading or comparing the setting fails,
        ' conferenceMode is not assigned and keeps its initial True.
        On Error Resume Next
        ' Only a stored value of 2 selects conference mode; 2 and 3 are the same mode codes passed
        ' to SetGarlatorMode.
        conferenceMode = GetSetting(APP_NAME, "Settings", "currentmode", "") = 2
        updateToolbar(conferenceMode)

        add2LogFile("NET add-in", "Ribbon_Load", "SetGarlatorMode", conferenceMode)
        ' The mode sent here must match the toggle handlers, which also send 2 for conference and
        ' 3 for studio.
        ThisAddIn.garlator.SetGarlatorMode(IIf(conferenceMode, 2, 3))

        add2LogFile("NET add-in", "Ribbon_Load", "checkLicenceValidity ...")
        checkLicenceValidity()

        add2LogFile("NET add-in", "Ribbon_Load", "checkVersion ...")
        checkVersion()

        add2LogFile("NET add-in", "Ribbon_Load", "DONE")

     
    End Sub

    Private Sub updateLabels()
        Dim pp_version As String
        pp_version = ThisAddIn.instance.Application.Version
        ' Val reads the leading number of the version string, so "15.0" gives 15 and the tab label
        ' is upper-cased, while "14.0" leaves it as written.
        If Val(pp_version) > 14 Then
            tabGarlator.Label = tabGarlator.Label.ToUpper
        End If

        add2LogFile("NET add-in", "Ribbon_Load", "updateLabels", pp_version)

        ' Each label is fetched by numeric id from garlator's string table. Most tooltips repeat
        ' that label with a "Garlator : " prefix.
        tglConf.Label = ThisAddIn.garlator.GetString(27)
        tglStudio.Label = ThisAddIn.garlator.GetString(28)
        btnGlobal.Label = ThisAddIn.garlator.GetString(712)
        btnLicenses.Label = ThisAddIn.garlator.GetString(816)
        btnUpdates.Label = ThisAddIn.garlator.GetString(577)

        menuConf.Label = ThisAddIn.garlator.GetString(72)
        menuConf.SuperTip = "Garlator : " + menuConf.Label

        btnMicVol.Label = ThisAddIn.garlator.GetString(961)
        btnMicVol.SuperTip = "Garlator : " + btnMicVol.Label

        btnRess.Label = ThisAddIn.garlator.GetString(110)
        btnRess.SuperTip = "Garlator : " + btnRess.Label

        btnCreate.Label = ThisAddIn.garlator.GetString(553)
        btnCreate.SuperTip = "Garlator : " + btnCreate.Label

        btnRecord.Label = ThisAddIn.garlator.GetString(30)
        btnRecord.SuperTip = "Garlator : " + btnRecord.Label

        btnStop.Label = ThisAddIn.garlator.GetString(5)
        btnStop.SuperTip = "Garlator : " + btnStop.Label

        btnInsertVideo.Label = ThisAddIn.garlator.GetString(753)
        btnInsertVideo.SuperTip = "Garlator : " + btnInsertVideo.Label

        btnInsertQuiz.Label = ThisAddIn.garlator.GetString(323)
        btnInsertQuiz.SuperTip = "Garlator : " + btnInsertQuiz.Label

        btnEraseSound.Label = ThisAddIn.garlator.GetString(65)
        btnEraseSound.SuperTip = "Garlator : " + btnEraseSound.Label

        btnListenSound.Label = ThisAddIn.garlator.GetString(41)
        btnListenSound.SuperTip = "Garlator : " + btnListenSound.Label

        btnPublish.Label = ThisAddIn.garlator.GetString(416)
        btnPublish.SuperTip = "Garlator : " + btnPublish.Label

        menuPlay.Label = ThisAddIn.garlator.GetString(76)
        menuPlay.SuperTip = "Garlator : " + menuPlay.Label

        btnConf_Presentation.Label = ThisAddIn.garlator.GetString(382)
        btnConf_Presentation.SuperTip = "Garlator : " + btnConf_Presentation.Label

        btnConf_Quiz.Label = ThisAddIn.garlator.GetString(329)
        btnConf_Quiz.SuperTip = "Garlator : " + btnConf_Quiz.Label

        btnConf_Capture.Label = ThisAddIn.garlator.GetString(849)
        btnConf_Capture.SuperTip = "Garlator : " + btnConf_Capture.Label

        btnConf_SmartOutput.Label = ThisAddIn.garlator.GetString(963)
        btnConf_SmartOutput.SuperTip = "Garlator : " + btnConf_SmartOutput.Label
        ' The label is cut to its first two space-separated words, so "A B C" becomes "A B". The
        ' string must contain at least two words, or allparts(1) is out of range.
        Dim allparts() As String = Split(btnConf_SmartOutput.Label)
        btnConf_SmartOutput.Label = allparts(0) + " " + allparts(1)

        btnConf_FTP.Label = ThisAddIn.garlator.GetString(73)
        btnConf_FTP.SuperTip = "Garlator : " + btnConf_FTP.Label

        btnConf_SCORM.Label = ThisAddIn.garlator.GetString(394)
        btnConf_SCORM.SuperTip = "Garlator : " + btnConf_SCORM.Label

        btnConf_Settings.Label = ThisAddIn.garlator.GetString(383)
        btnConf_Settings.SuperTip = "Garlator : " + btnConf_Settings.Label

        btnConf_Theme.Label = ThisAddIn.garlator.GetString(570)
        btnConf_Theme.SuperTip = "Garlator : " + btnConf_Theme.Label

        btnConf_Wheel.Label = ThisAddIn.garlator.GetString(300)
        btnConf_Wheel.SuperTip = "Garlator : " + btnConf_Wheel.Label

        btnConf_VideoServer.Label = ThisAddIn.garlator.GetString(672)
        btnConf_VideoServer.SuperTip = "Garlator : " + btnConf_VideoServer.Label

        mnuFlashPrint.Label = ThisAddIn.garlator.GetString(962)
        mnuFlashPrint.SuperTip = "Garlator : " + mnuFlashPrint.Label

        ' The play and flash-print menus use the same three strings, in the same 0/1/2 order as
        ' the index each button passes to garlator.
        btnPlay0.Label = ThisAddIn.garlator.GetString(977)
        btnPlay1.Label = ThisAddIn.garlator.GetString(975)
        btnPlay2.Label = ThisAddIn.garlator.GetString(976)

        btnFlashPrint0.Label = ThisAddIn.garlator.GetString(977)
        btnFlashPrint1.Label = ThisAddIn.garlator.GetString(975)
        btnFlashPrint2.Label = ThisAddIn.garlator.GetString(976)
    End Sub

 

    Private Sub updateCall(sender As System.Object, e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnUpdates.Click
        updateGarlator()
    End Sub
    ''' <summary>
    ''' One handler serves almost every button and switches on the control id. Clicks are ignored
    ''' while ThisAddIn reports that a modal operation is on.
    ''' </summary>
    Private Sub handleButtonClick(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnRecord.Click, btnConf_VideoServer.Click, btnConf_Theme.Click, btnConf_SCORM.Click, btnConf_Wheel.Click, btnConf_Presentation.Click, btnConf_Quiz.Click, btnConf_Settings.Click, btnConf_FTP.Click, btnGlobal.Click, btnLicenses.Click, btnMicVol.Click, btnCreate.Click, btnRess.Click, btnStop.Click, btnInsertScrapbook.Click, btnInsertVideo.Click, btnInsertQuiz.Click, btnEraseSound.Click, btnPublish.Click, btnPlay0.Click, btnPlay1.Click, btnPlay2.Click, btnFlashPrint0.Click, btnFlashPrint1.Click, btnFlashPrint2.Click, btnListenSound.Click, btnConf_SmartOutput.Click, btnConf_Capture.Click

        If (ThisAddIn.modalityIsOn) Then Exit Sub

        Select Case sender.id
            Case "btnRess"
                ' isBusy is set and Timer1 started before the worker begins. Timer1_Tick then
                ' waits until the ready callback clears isBusy before it opens the grid.
                isBusy = True

                Timer1.Enabled = True
                Call wrapperCall(sender.id)

            Case "btnListenSound"
                ' The media grid for the current slide opens directly from this handler, without
                ' the worker thread or Modality.
                Dim grid As New Grid.GridControl
                add2LogFile("NET add-in", "grid.ShowMedia...")
                grid.ShowMedia(ThisAddIn.garlator, currentSlideId)
            Case Else
                wrapperCall(sender.id)
        End Select
    End Sub

    ' only to set the Busy state to false, set after the Timer1 start
    Private Sub ready()
        isBusy = False
    End Sub

    Friend Sub wrapperCall(operation As String)

        ' Only one worker runs at a time; a click that arrives while the previous operation's
        ' thread is still alive is dropped.
        If (thread IsNot Nothing AndAlso thread.IsAlive) Then Exit Sub

        ' The id must be stored before the thread starts, because TreadBody and Timer1_Tick read
        ' this field rather than a parameter.
        Me.operation = operation

        thread = New Thread(AddressOf TreadBody)
        thread.Name = "garlator thread"

        If (thread IsNot Nothing) Then
            Dim library As String = "garlatorDLL"
            ' Each case chooses the callback handed to Modality.Start and whether PowerPoint is
            ' activated. Operations not listed, publish included, keep no callback and activation
            ' on.
            Dim func As Modality.Finished = Nothing
            Dim activatePP As Boolean = True

            Select Case operation

                Case "btnConf_Settings"
                    func = AddressOf updateLabels

                Case "btnEraseSound"
                    func = AddressOf disableSound

                Case "btnRess"
                    func = AddressOf ready

                Case "btnPublish"

                Case "btnRecord"
                    activatePP = False

                Case "btnMicVol"
                    ' Runs on the UI thread before the modal session opens, unlike the calibration
                    ' call itself, which runs on the worker.
                    ThisAddIn.ActivateGarlator()
            End Select

            add2LogFile("NET add-in", "Modality.Start", operation)

            ' Modality.Start is called before the worker starts, so the modal state is in place
            ' before any garlator call runs.
            Modality.Start(library, func, ThisAddIn.instance.Application, Nothing, activatePP)
            thread.Start()
        End If
    End Sub
    ''' <summary>
    ''' Runs on the worker thread and turns the stored button id into one garlator call. Any
    ''' exception is caught and logged, so Modality.Finish is reached on every path.
    ''' </summary>
    Private Sub TreadBody()

        add2LogFile("NET add-in", "TreadBody", operation)

        Try
            Select Case operation

                ' PRINTS
                Case "btnFlashPrint0"
                    ThisAddIn.garlator.PublishGarlatorLigthEx(0)
                Case "btnFlashPrint1"
                    ThisAddIn.garlator.PublishGarlatorLigthEx(1)
                Case "btnFlashPrint2"
                    ThisAddIn.garlator.PublishGarlatorLigthEx(2)
                Case "btnGlobal"
                    ThisAddIn.garlator.ImportGlobalMedia()
                Case "btnLicenses"
                    ThisAddIn.garlator.ShowAbout()
                Case "BtnConf"
                    ThisAddIn.garlator.ShowConfig()

                    ' CONFIG BUTTONS
                Case "btnConf_Presentation"
                    ' Each configuration button opens one page of garlator's configuration dialog
                    ' by page number.
                    ThisAddIn.garlator.ShowConfigPage(1)
                Case "btnConf_Settings"
                    ThisAddIn.garlator.ShowConfigPage(2)
                Case "btnConf_FTP"
                    ThisAddIn.garlator.ShowConfigPage(3)
                Case "btnConf_Wheel"
                    ThisAddIn.garlator.ShowConfigPage(5)
                Case "btnConf_Quiz"
                    ThisAddIn.garlator.ShowConfigPage(6)
                Case "btnConf_SCORM"
                    ThisAddIn.garlator.ShowConfigPage(7)
                Case "btnConf_Theme"
                    ThisAddIn.garlator.ShowConfigPage(10)
                Case "btnConf_VideoServer"
                    ThisAddIn.garlator.ShowConfigPage(12)
                Case "btnConf_Capture"
                    ThisAddIn.garlator.ShowConfigPage(13)
                Case "btnConf_SmartOutput"
                    ThisAddIn.garlator.ShowConfigPage(8)

                    ' MICROPHONE CHECK
                Case "btnMicVol"
                    ThisAddIn.garlator.CalibrateMicrophone()

                    ' GRID
                Case "btnRess_old"
                    ThisAddIn.garlator.ShowGrid()


                    ' FLASH FILES
                Case "btnCreate"
                    ThisAddIn.garlator.generateAllSlides()


                    ' TOOLBAR BUTTONS
                Case "btnRecord"
                    ' Record and stop choose the conference or studio call from the current mode,
                    ' so pressing stop after a mode toggle calls the other mode's stop.
                    If conferenceMode Then
                        Call ThisAddIn.garlator.StartConferenceRecord()
                    Else
                        Call ThisAddIn.garlator.StartStudioRecord()
                    End If
                Case "btnStop"
                    If conferenceMode Then
                        Call ThisAddIn.garlator.StopConferenceRecord()
                    Else
                        Call ThisAddIn.garlator.StopStudioRecord()
                    End If

                Case "btnInsertScrapbook"
                    Call ThisAddIn.garlator.AddStudioEureki()
                Case "btnInsertVideo"
                    Call ThisAddIn.garlator.AddStudioVideo()
                Case "btnInsertQuiz"
                    Call ThisAddIn.garlator.AddStudioQuiz()

                Case "btnEraseSound"
                    Call ThisAddIn.garlator.DeleteStudioSlide()
                Case "btnListenSound"
                    Call ThisAddIn.garlator.ListenStudioSlide()

                ' PUBLISH/PLAY - isolated in modal thread to manage clicking outside popup
                Case "btnPublish"
                    ' This replaces the activation flag given to Modality.Start with the negation
                    ' of the wizard's result.
                    Modality._activatePP = Not ThisAddIn.garlator.ShowPublicationWizard2()
                Case "btnPlay0"
                    ThisAddIn.garlator.PreviewInBrowserEx(0)
                Case "btnPlay1"
                    ThisAddIn.garlator.PreviewInBrowserEx(1)
                Case "btnPlay2"
                    ThisAddIn.garlator.PreviewInBrowserEx(2)

                    ' the operation button is reset in case of failure modal win.
                Case "btnRess"
                    If Not ThisAddIn.garlator.CanOpenGrid() Then
                        ' Clearing operation makes Timer1_Tick's "btnRess" check fail, so no grid
                        ' opens once isBusy is cleared.
                        operation = Nothing
                    End If

            End Select
        Catch ex As Exception
            add2LogFile("NET add-in", "TreadBody error", ex.ToString)
        End Try

        add2LogFile("NET add-in", "Modality.Finish", operation)
        Modality.Finish()
    End Sub

    ''' <summary>
    ''' The two toggles act as a pair: each sets the mode field, redraws the toolbar and sends the
    ''' same 2/3 code used on load.
    ''' </summary>
    Private Sub tglConf_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles tglConf.Click
        conferenceMode = True
        updateToolbar(conferenceMode)
        ThisAddIn.garlator.SetGarlatorMode(2)
    End Sub

    Private Sub tglStudio_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles tglStudio.Click
        conferenceMode = False
        updateToolbar(conferenceMode)
        ThisAddIn.garlator.SetGarlatorMode(3)
    End Sub

    ''' <summary>
    ''' Studio-only controls are hidden in conference mode, and the two toggles are always set
    ''' opposite to each other.
    ''' </summary>
    Private Sub updateToolbar(ByVal isConference As Boolean)

        menuGarlator.Label = "Garlator " & IIf(isConference, "conference", "studio")
        tglConf.Checked = isConference
        tglStudio.Checked = Not isConference
        grpStudioInsert.Visible = Not isConference
        btnEraseSound.Visible = Not isConference
        btnListenSound.Visible = Not isConference

    End Sub

    ''' <summary>
    ''' Callback after erasing a slide's sound. Both buttons stay off until PPWindowSelectionChange
    ''' reads the recorded state again.
    ''' </summary>
    Private Sub disableSound()
        btnListenSound.Enabled = False
        btnEraseSound.Enabled = False
    End Sub

    Friend Sub PPWindowSelectionChange(ByVal slideId As Integer)
        ' Only a change of slide triggers work. In studio mode both buttons are turned off before
        ' garlator is queried, then each is set to whether the slide is recorded.
        If (currentSlideId <> slideId) Then
            currentSlideId = slideId

            If Not conferenceMode Then
                btnListenSound.Enabled = False
                btnEraseSound.Enabled = False
                Dim sound_isRecorded As Boolean = ThisAddIn.garlator.CurrentStudioSlideIsRecorded
                btnListenSound.Enabled = sound_isRecorded
                btnEraseSound.Enabled = sound_isRecorded
            End If
        End If
    End Sub

    Friend Sub PPWindowActivate()
        ' Resetting to 0 makes the next selection of any non-zero slide id count as a change; for
        ' example, reselecting slide 257 after activation still refreshes the buttons.
        currentSlideId = 0
    End Sub

    ''' <summary>
    ''' Starts in conference mode until Ribbon_Load reads the stored setting.
    ''' </summary>
    Dim conferenceMode As Boolean = True
    Dim thread As Thread
    ''' <summary>
    ''' Id of the last operation passed to wrapperCall. The UI thread writes it, and TreadBody reads
    ''' it and may clear it.
    ''' </summary>
    Dim operation As String

    ''' <summary>
    ''' Polls until the worker's ready callback clears isBusy, then stops itself. The grid opens
    ''' only if operation is still "btnRess", meaning CanOpenGrid did not clear it.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Not isBusy Then
            Timer1.Enabled = False
            If (operation = "btnRess") Then
                Dim _ppapp As PowerPoint.Application = ThisAddIn.instance.Application
                Dim grid As New Grid.GridControl
                add2LogFile("NET add-in", "grid.Show...")
                grid.Show(ThisAddIn.garlator, _ppapp)
                add2LogFile("NET add-in", "grid.Show DONE")
            End If
        End If
    End Sub

    Dim currentSlideId As Integer = 0
    ''' <summary>
    ''' Application name under which Ribbon_Load reads the "Settings"/"currentmode" value with
    ''' GetSetting.
    ''' </summary>
    Const APP_NAME = "VideiLive"
    ''' <summary>
    ''' Set when the grid operation starts and cleared by the ready callback; Timer1_Tick waits on
    ''' it.
    ''' </summary>
    Dim isBusy As Boolean = False

End Class
