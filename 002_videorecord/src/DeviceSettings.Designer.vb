<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeviceSettings
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeviceSettings))
        Me.previewPanel = New System.Windows.Forms.Panel()
        Me.noWebcamTextWidget = New System.Windows.Forms.Label()
        Me.audioParametersLabel = New System.Windows.Forms.GroupBox()
        Me.slideVolume = New System.Windows.Forms.TrackBar()
        Me.audioVolumeLabel = New System.Windows.Forms.Label()
        Me.audioLabel = New System.Windows.Forms.Label()
        Me.audioDeviceList = New System.Windows.Forms.ComboBox()
        Me.resolutionSelectForm = New System.Windows.Forms.ComboBox()
        Me.videoSizeLabel = New System.Windows.Forms.Label()
        Me.videoDeviceGroupbox = New System.Windows.Forms.GroupBox()
        Me.videoLabel = New System.Windows.Forms.Label()
        Me.videoDeviceList = New System.Windows.Forms.ComboBox()
        Me.okButtonForm = New System.Windows.Forms.Button()
        Me.cancelButtonForm = New System.Windows.Forms.Button()
        Me.soundGraphForm = New System.Windows.Forms.PictureBox()
        Me.noMicroText = New System.Windows.Forms.Label()
        Me.saveVideoForm = New System.Windows.Forms.CheckBox()
        Me.showInStudioModeForm = New System.Windows.Forms.CheckBox()
        Me.showInConferenceMode = New System.Windows.Forms.CheckBox()
        Me.countdownBeforeRecordForm = New System.Windows.Forms.CheckBox()
        Me.audioParametersLabel.SuspendLayout()
        CType(Me.slideVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.videoDeviceGroupbox.SuspendLayout()
        CType(Me.soundGraphForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'previewPanel
        '
        resources.ApplyResources(Me.previewPanel, "previewPanel")
        Me.previewPanel.Name = "previewPanel"
        '
        'noWebcamTextWidget
        '
        resources.ApplyResources(Me.noWebcamTextWidget, "noWebcamTextWidget")
        Me.noWebcamTextWidget.Name = "noWebcamTextWidget"
        '
        'audioParametersLabel
        '
        Me.audioParametersLabel.Controls.Add(Me.slideVolume)
        Me.audioParametersLabel.Controls.Add(Me.audioVolumeLabel)
        Me.audioParametersLabel.Controls.Add(Me.audioLabel)
        Me.audioParametersLabel.Controls.Add(Me.audioDeviceList)
        resources.ApplyResources(Me.audioParametersLabel, "audioParametersLabel")
        Me.audioParametersLabel.Name = "audioParametersLabel"
        Me.audioParametersLabel.TabStop = False
        '
        'slideVolume
        '
        Me.slideVolume.LargeChange = 32
        resources.ApplyResources(Me.slideVolume, "slideVolume")
        Me.slideVolume.Maximum = 256
        Me.slideVolume.Name = "slideVolume"
        Me.slideVolume.TickFrequency = 32
        Me.slideVolume.Value = 128
        '
        'audioVolumeLabel
        '
        resources.ApplyResources(Me.audioVolumeLabel, "audioVolumeLabel")
        Me.audioVolumeLabel.Name = "audioVolumeLabel"
        '
        'audioLabel
        '
        resources.ApplyResources(Me.audioLabel, "audioLabel")
        Me.audioLabel.Name = "audioLabel"
        '
        'audioDeviceList
        '
        Me.audioDeviceList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.audioDeviceList.FormattingEnabled = True
        resources.ApplyResources(Me.audioDeviceList, "audioDeviceList")
        Me.audioDeviceList.Name = "audioDeviceList"
        '
        'resolutionSelectForm
        '
        Me.resolutionSelectForm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.resolutionSelectForm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.resolutionSelectForm.FormattingEnabled = True
        Me.resolutionSelectForm.Items.AddRange(New Object() {resources.GetString("resolutionSelectForm.Items")})
        resources.ApplyResources(Me.resolutionSelectForm, "resolutionSelectForm")
        Me.resolutionSelectForm.Name = "resolutionSelectForm"
        '
        'videoSizeLabel
        '
        resources.ApplyResources(Me.videoSizeLabel, "videoSizeLabel")
        Me.videoSizeLabel.Name = "videoSizeLabel"
        '
        'videoDeviceGroupbox
        '
        Me.videoDeviceGroupbox.Controls.Add(Me.resolutionSelectForm)
        Me.videoDeviceGroupbox.Controls.Add(Me.videoSizeLabel)
        Me.videoDeviceGroupbox.Controls.Add(Me.videoLabel)
        Me.videoDeviceGroupbox.Controls.Add(Me.videoDeviceList)
        resources.ApplyResources(Me.videoDeviceGroupbox, "videoDeviceGroupbox")
        Me.videoDeviceGroupbox.Name = "videoDeviceGroupbox"
        Me.videoDeviceGroupbox.TabStop = False
        '
        'videoLabel
        '
        resources.ApplyResources(Me.videoLabel, "videoLabel")
        Me.videoLabel.Name = "videoLabel"
        '
        'videoDeviceList
        '
        Me.videoDeviceList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.videoDeviceList.FormattingEnabled = True
        resources.ApplyResources(Me.videoDeviceList, "videoDeviceList")
        Me.videoDeviceList.Name = "videoDeviceList"
        '
        'okButtonForm
        '
        resources.ApplyResources(Me.okButtonForm, "okButtonForm")
        Me.okButtonForm.Name = "okButtonForm"
        Me.okButtonForm.UseVisualStyleBackColor = True
        '
        'cancelButtonForm
        '
        resources.ApplyResources(Me.cancelButtonForm, "cancelButtonForm")
        Me.cancelButtonForm.Name = "cancelButtonForm"
        Me.cancelButtonForm.UseVisualStyleBackColor = True
        '
        'soundGraphForm
        '
        resources.ApplyResources(Me.soundGraphForm, "soundGraphForm")
        Me.soundGraphForm.Name = "soundGraphForm"
        Me.soundGraphForm.TabStop = False
        '
        'noMicroText
        '
        resources.ApplyResources(Me.noMicroText, "noMicroText")
        Me.noMicroText.Name = "noMicroText"
        '
        'saveVideoForm
        '
        resources.ApplyResources(Me.saveVideoForm, "saveVideoForm")
        Me.saveVideoForm.Checked = True
        Me.saveVideoForm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.saveVideoForm.Name = "saveVideoForm"
        Me.saveVideoForm.UseVisualStyleBackColor = True
        '
        'showInStudioModeForm
        '
        resources.ApplyResources(Me.showInStudioModeForm, "showInStudioModeForm")
        Me.showInStudioModeForm.Checked = True
        Me.showInStudioModeForm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.showInStudioModeForm.Name = "showInStudioModeForm"
        Me.showInStudioModeForm.UseVisualStyleBackColor = True
        '
        'showInConferenceMode
        '
        resources.ApplyResources(Me.showInConferenceMode, "showInConferenceMode")
        Me.showInConferenceMode.Checked = True
        Me.showInConferenceMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.showInConferenceMode.Name = "showInConferenceMode"
        Me.showInConferenceMode.UseVisualStyleBackColor = True
        '
        'countdownBeforeRecordForm
        '
        resources.ApplyResources(Me.countdownBeforeRecordForm, "countdownBeforeRecordForm")
        Me.countdownBeforeRecordForm.Checked = True
        Me.countdownBeforeRecordForm.CheckState = System.Windows.Forms.CheckState.Checked
        Me.countdownBeforeRecordForm.Name = "countdownBeforeRecordForm"
        Me.countdownBeforeRecordForm.UseVisualStyleBackColor = True
        '
        'DeviceSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.noWebcamTextWidget)
        Me.Controls.Add(Me.countdownBeforeRecordForm)
        Me.Controls.Add(Me.showInConferenceMode)
        Me.Controls.Add(Me.showInStudioModeForm)
        Me.Controls.Add(Me.saveVideoForm)
        Me.Controls.Add(Me.noMicroText)
        Me.Controls.Add(Me.soundGraphForm)
        Me.Controls.Add(Me.cancelButtonForm)
        Me.Controls.Add(Me.okButtonForm)
        Me.Controls.Add(Me.videoDeviceGroupbox)
        Me.Controls.Add(Me.audioParametersLabel)
        Me.Controls.Add(Me.previewPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DeviceSettings"
        Me.audioParametersLabel.ResumeLayout(False)
        Me.audioParametersLabel.PerformLayout()
        CType(Me.slideVolume, System.ComponentModel.ISupportInitialize).EndInit()
        Me.videoDeviceGroupbox.ResumeLayout(False)
        Me.videoDeviceGroupbox.PerformLayout()
        CType(Me.soundGraphForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents previewPanel As System.Windows.Forms.Panel
    Friend WithEvents audioParametersLabel As System.Windows.Forms.GroupBox
    Friend WithEvents resolutionSelectForm As System.Windows.Forms.ComboBox
    Friend WithEvents videoSizeLabel As System.Windows.Forms.Label
    Friend WithEvents videoDeviceGroupbox As System.Windows.Forms.GroupBox
    Friend WithEvents audioLabel As System.Windows.Forms.Label
    Friend WithEvents videoLabel As System.Windows.Forms.Label
    Friend WithEvents audioDeviceList As System.Windows.Forms.ComboBox
    Friend WithEvents videoDeviceList As System.Windows.Forms.ComboBox
    Friend WithEvents okButtonForm As System.Windows.Forms.Button
    Friend WithEvents cancelButtonForm As System.Windows.Forms.Button
    Friend WithEvents soundGraphForm As System.Windows.Forms.PictureBox
    Friend WithEvents audioVolumeLabel As System.Windows.Forms.Label
    Friend WithEvents slideVolume As System.Windows.Forms.TrackBar
    Friend WithEvents noWebcamTextWidget As System.Windows.Forms.Label
    Friend WithEvents noMicroText As System.Windows.Forms.Label
    Friend WithEvents saveVideoForm As System.Windows.Forms.CheckBox
    Friend WithEvents showInStudioModeForm As System.Windows.Forms.CheckBox
    Friend WithEvents showInConferenceMode As CheckBox
    Friend WithEvents countdownBeforeRecordForm As CheckBox
End Class
