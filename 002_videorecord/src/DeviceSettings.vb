' Runs a settings dialog where the user picks video and audio capture devices, a video size,
' microphone volume and three display options. On Load it fills the device lists from
' CaptureControl and restores saved choices. On Shown it sets localized texts and starts capture.
' Device, volume and checkbox changes go straight into CaptureControl so the preview follows them.
' OK writes the choices to My.Settings and the registry and sets paramsResultOK, Cancel puts back
' two values, and both close through CaptureControl.closeSettings.
Imports System.Windows.Forms

Public Class DeviceSettings    
    'Notes past
    'http://www.codeproject.com/Articles/24206/Capture-Audio-and-Video-with-XL-Capture


    Private previousPos
    ''' <summary>
    ''' Value of CaptureControl.userWantsVideo at Load, put back by the Cancel handler.
    ''' </summary>
    Private previousUserWantsVideo
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' The form is not yet visible in the constructor, so saveVideoForm_CheckedChanged ignores
        ' this change and does not start or stop capture.
        If My.Settings.wantsVideoRecord = False Then
            Me.saveVideoForm.Checked = False
        End If
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
    End Sub

    ''' <summary>
    ''' Returns the index of the "WxH" item whose width is closest to 320, returning at once on an
    ''' exact match; with a strict less-than, ties keep the earlier item. Example: 640x480, 352x288,
    ''' 320x240 gives index 0, then 1 (distance 32), then returns 2 (distance 0). An empty list
    ''' returns 0.
    ''' </summary>
    Private Function GetBestResolutionChoice()
        Dim i = 0
        Dim resIndice As Integer = 0
        Dim bestWidth As Integer = -1
        For Each resString In Me.resolutionSelectForm.Items
            Dim shift As Integer = 320
            ' The bestWidth = -1 test makes the first item the starting best whatever its width.
            If Math.Abs(shift - Convert.ToInt32(resString.ToString.Split("x")(0))) < Math.Abs(shift - bestWidth) Or bestWidth = -1 Then
                resIndice = i
                bestWidth = Convert.ToInt32(resString.ToString.Split("x")(0))
                If bestWidth = shift Then Return resIndice
            End If
            i = i + 1
        Next
        Return resIndice
    End Function

    ''' <summary>
    ''' Rebuilds the size list for CaptureControl.videoDeviceName and selects the saved index, or
    ''' the closest-to-320 choice when that index does not fit. Any exception is logged with the
    ''' resolution trace, and the list may then stay empty or partly filled.
    ''' </summary>
    Public Sub ReloadResolutionChoices()
        Try
            modDebug.add2LogFile("videorecord", "ReloadResolutionChoices device ID", CaptureControl.videoDeviceId, CaptureControl.videoDeviceName)
            Me.resolutionSelectForm.Items.Clear()
            Dim resList As List(Of String) = FindWebcamResolution.FindResolution.GetAllAvailableResolution(CaptureControl.videoDeviceName)
            modDebug.add2LogFile("videorecord", "ReloadResolutionChoices trace: ", FindWebcamResolution.FindResolution.trace)
            For Each res In resList
                resolutionSelectForm.Items.Add(res)
            Next
            resList.Capacity = resList.Count
            ' The saved index is range-checked because another camera can offer fewer sizes; a
            ' saved 5 with three items falls back to GetBestResolutionChoice.
            If My.Settings.videoResolution >= 0 And My.Settings.videoResolution < resolutionSelectForm.Items.Count Then
                resolutionSelectForm.SelectedIndex = My.Settings.videoResolution
            Else
                'Not recorded or deleted
                Dim bestChoice As Integer = GetBestResolutionChoice()
                ' Stored only in memory here; it is written to disk when OK calls
                ' My.Settings.Save.
                My.Settings.videoResolution = bestChoice
                resolutionSelectForm.SelectedIndex = My.Settings.videoResolution
            End If
        Catch ex As Exception
            modDebug.add2LogFile("videorecord", "ReloadResolutionChoices", ex.ToString())
            modDebug.add2LogFile("videorecord", "ReloadResolutionChoices trace: ", FindWebcamResolution.FindResolution.trace)

        End Try
    End Sub
    

    Private Sub DeviceSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        previousUserWantsVideo = CaptureControl.userWantsVideo
        ' Places the dialog topmost. The flags keep its current position and size, so the zero
        ' coordinates are ignored.
        Main.SetWindowPos(Me.Handle, Main.HWND_TOPMOST, 0, 0, 0, 0, Main.TOPMOST_FLAGS)
        Me.videoDeviceList.DataSource = CaptureControl.getDeviceList("video")
        If CaptureControl.isVideoPresent Then
            ' Setting the index raises videoDeviceList_SelectedIndexChanged, which copies it into
            ' CaptureControl.videoDeviceId.
            Me.videoDeviceList.SelectedIndex = My.Settings.videoDeviceId
            ReloadResolutionChoices()
            Me.saveVideoForm.Show()
        Else
            Me.saveVideoForm.Checked = False
            Me.saveVideoForm.Hide()
        End If
        ' The preview shows only when a camera exists and the saved preference asks for video.
        If CaptureControl.isVideoPresent And My.Settings.wantsVideoRecord Then
            Me.previewPanel.Show()
            Me.noWebcamTextWidget.Hide()
            Me.videoDeviceGroupbox.Show()
        Else
            Me.previewPanel.Hide()
            Me.noWebcamTextWidget.Show()
            Me.videoDeviceGroupbox.Hide()
        End If

        If CaptureControl.isAudioPresent Then
            Me.audioDeviceList.DataSource = CaptureControl.getDeviceList("audio")
            ' Each assignment raises audioDeviceList_SelectedIndexChanged, which restarts volume
            ' listening; the saved setting assigned two lines below is the final selection.
            Me.audioDeviceList.SelectedIndex = CaptureControl.audioDeviceId
            ' Scales the stored volume to the slider range, e.g. 256 / 25.6 = 10.
            Me.slideVolume.Value = CaptureControl.volumeMicro / 25.6
            Me.audioDeviceList.SelectedIndex = My.Settings.audioDeviceId
            Me.soundGraphForm.Show()

            Me.noMicroText.Hide()
            Me.audioParametersLabel.Show()
        Else
            Me.soundGraphForm.Hide()
            Me.noMicroText.Show()
            Me.audioParametersLabel.Hide()
        End If

        previousPos = My.Settings.overlayPosition

        ' The True default applies when the value name is missing. OK stores "-1" or "0", which
        ' VB's Boolean conversion reads back as True or False.
        Me.showInStudioModeForm.Checked = Microsoft.Win32.Registry.GetValue(CaptureControl.garlatorRegFolder, "showParamOnStudioMode", True)
        Me.showInConferenceMode.Checked = Microsoft.Win32.Registry.GetValue(CaptureControl.garlatorRegFolder, "showParamOnConferenceMode", True)
        Me.countdownBeforeRecordForm.Checked = Microsoft.Win32.Registry.GetValue(CaptureControl.garlatorRegFolder, "enableCountDown", True)

    End Sub
    Private Sub videoDeviceList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles videoDeviceList.SelectedIndexChanged
        CaptureControl.videoDeviceId = videoDeviceList.SelectedIndex
        ' Capture restarts only while the dialog is visible.
        If Me.Visible Then CaptureControl.InitCapture(True)
    End Sub

    Private Sub audioDeviceList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles audioDeviceList.SelectedIndexChanged
        CaptureControl.audioDeviceId = audioDeviceList.SelectedIndex
        CaptureControl.audioDeviceName = audioDeviceList.Text
        ' Stopping before starting keeps a single listener, now bound to the new device name and
        ' index.
        CaptureControl.stopListenAudioVolume()
        CaptureControl.startListenAudioVolume()
    End Sub

    Private Sub okButtonForm_Click(sender As Object, e As EventArgs) Handles okButtonForm.Click
        CaptureControl.userWantsVideo = Me.saveVideoForm.Checked

        If CaptureControl.isVideoPresent Then
            ' getSelectionedResolution below needs a selected "WxH" item to parse.
            My.Settings.videoResolution = Me.resolutionSelectForm.SelectedIndex
            My.Settings.videoDeviceId = CaptureControl.videoDeviceId
            getSelectionedResolution()

        End If

        If CaptureControl.isAudioPresent Then
            My.Settings.audioDeviceId = CaptureControl.audioDeviceId
            My.Settings.volumeMicro = CaptureControl.volumeMicro

        End If
        My.Settings.VideoName = CaptureControl.videoName
        My.Settings.wantsVideoRecord = Me.saveVideoForm.Checked
        My.Settings.Save()
        ' CInt(True) is -1, so each flag is written as the string "-1" or "0".
        Microsoft.Win32.Registry.SetValue(CaptureControl.garlatorRegFolder, "showParamOnStudioMode", CStr(CInt(Me.showInStudioModeForm.Checked)))
        Microsoft.Win32.Registry.SetValue(CaptureControl.garlatorRegFolder, "showParamOnConferenceMode", CStr(CInt(Me.showInConferenceMode.Checked)))
        Microsoft.Win32.Registry.SetValue(CaptureControl.garlatorRegFolder, "enableCountDown", CStr(CInt(Me.countdownBeforeRecordForm.Checked)))

        CaptureControl.closeSettings() 
        ' Set only on OK, so Cancel leaves it unchanged.
        CaptureControl.comConnector.paramsResultOK = True
    End Sub

    Private Sub cancelButtonForm_Click(sender As Object, e As EventArgs) Handles cancelButtonForm.Click
        ' Only the video wish and the audio device id are restored from their earlier values;
        ' nothing is saved.
        CaptureControl.userWantsVideo = previousUserWantsVideo
        CaptureControl.audioDeviceId = My.Settings.audioDeviceId
        CaptureControl.closeSettings()
    End Sub

    Private Sub slideVolume_Scroll(sender As Object, e As EventArgs) Handles slideVolume.Scroll
        ' The raw slider value is passed on; Load applies the 25.6 scaling in the other direction.
        CaptureControl.setVolumeMicro(slideVolume.Value)
    End Sub

    ''' <summary>
    ''' Sets CaptureControl.videoResolution from the "WxH" item selected in the size list.
    ''' </summary>
    Public Sub getSelectionedResolution()
        ' "640x480" splits into "640" and "480", giving Size(640, 480).
        Dim size() As String = resolutionSelectForm.SelectedItem.ToString.Split("x")
        CaptureControl.videoResolution = New Size(Convert.ToInt32(size(0)), Convert.ToInt32(size(1)))
    End Sub

    Public Sub setResolutionChoices(maxRes As System.Drawing.Size)
        ' Reselects the saved index from My.Settings.videoResolution.
        resolutionSelectForm.SelectedIndex = My.Settings.videoResolution
    End Sub


    Private Sub saveVideoForm_CheckedChanged(sender As Object, e As EventArgs) Handles saveVideoForm.CheckedChanged
        ' Guarded by Visible so programmatic changes, such as the one in the constructor, do not
        ' restart capture.
        If Me.Visible Then
            CaptureControl.userWantsVideo = saveVideoForm.Checked
            ' Capture restarts with or without video to match the box, and the panels below follow
            ' the same choice.
            CaptureControl.InitCapture(saveVideoForm.Checked)
            If saveVideoForm.Checked = False Then
                Me.previewPanel.Hide()
                Me.noWebcamTextWidget.Show()
                Me.videoDeviceGroupbox.Hide()
            Else
                Me.previewPanel.Show()
                Me.noWebcamTextWidget.Hide()
                Me.videoDeviceGroupbox.Show()


            End If
        End If
    End Sub

    Private Sub DeviceSettings_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Text = StringManager.getString("settingsWindowTitle")
        Me.videoDeviceGroupbox.Text = StringManager.getString("videoDevicesLabel")
        Me.videoLabel.Text = StringManager.getString("videoLabel")
        Me.noWebcamTextWidget.Text = StringManager.getString("noVideoDeviceLabel")
        Me.saveVideoForm.Text = StringManager.getString("videoRecordCheckboxLabel")
        Me.audioParametersLabel.Text = StringManager.getString("audioParametersLabel")
        Me.audioLabel.Text = StringManager.getString("audioLabel")
        Me.audioVolumeLabel.Text = StringManager.getString("audioVolumeLabel")

        Me.showInStudioModeForm.Text = StringManager.getString("parameterShowInStudioModeLabel")
        Me.showInConferenceMode.Text = StringManager.getString("parameterShowInConferenceModeLabel")
        Me.countdownBeforeRecordForm.Text = StringManager.getString("countdownShowBeforeRecord")

        Me.okButtonForm.Text = StringManager.getString("okButtonText")
        Me.cancelButtonForm.Text = StringManager.getString("cancelButtonText")
        Me.noMicroText.Text = StringManager.getString("noAudioDeviceLabel")
        Me.videoSizeLabel.Text = StringManager.getString("videoSizeLabel")
        ' Capture starts once the window is on screen and its texts are set.
        CaptureControl.InitCapture(True)
        ' With no camera but video still wanted, the checkbox is locked so the user cannot change
        ' that choice.
        If CaptureControl.isVideoPresent = False And CaptureControl.userWantsVideo = True Then
            Me.saveVideoForm.Enabled = False
        Else
            Me.saveVideoForm.Enabled = True

        End If
    End Sub
End Class
