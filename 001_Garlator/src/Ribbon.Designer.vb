Partial Class Ribbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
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

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tabGarlator = Me.Factory.CreateRibbonTab
        Me.grpMenu = Me.Factory.CreateRibbonGroup
        Me.menuGarlator = Me.Factory.CreateRibbonMenu
        Me.tglConf = Me.Factory.CreateRibbonToggleButton
        Me.tglStudio = Me.Factory.CreateRibbonToggleButton
        Me.Separator1 = Me.Factory.CreateRibbonSeparator
        Me.btnGlobal = Me.Factory.CreateRibbonButton
        Me.btnCreate = Me.Factory.CreateRibbonButton
        Me.Separator3 = Me.Factory.CreateRibbonSeparator
        Me.btnLicenses = Me.Factory.CreateRibbonButton
        Me.btnUpdates = Me.Factory.CreateRibbonButton
        Me.Group1 = Me.Factory.CreateRibbonGroup
        Me.menuConf = Me.Factory.CreateRibbonMenu
        Me.btnConf_Presentation = Me.Factory.CreateRibbonButton
        Me.btnConf_Settings = Me.Factory.CreateRibbonButton
        Me.btnConf_FTP = Me.Factory.CreateRibbonButton
        Me.btnConf_SCORM = Me.Factory.CreateRibbonButton
        Me.btnConf_Wheel = Me.Factory.CreateRibbonButton
        Me.btnConf_Quiz = Me.Factory.CreateRibbonButton
        Me.btnConf_Capture = Me.Factory.CreateRibbonButton
        Me.btnConf_Theme = Me.Factory.CreateRibbonButton
        Me.btnConf_VideoServer = Me.Factory.CreateRibbonButton
        Me.btnConf_SmartOutput = Me.Factory.CreateRibbonButton
        Me.btnRess = Me.Factory.CreateRibbonButton
        Me.grpToolbar = Me.Factory.CreateRibbonGroup
        Me.BoxGarlator = Me.Factory.CreateRibbonBox
        Me.btnMicVol = Me.Factory.CreateRibbonButton
        Me.btnRecord = Me.Factory.CreateRibbonButton
        Me.btnStop = Me.Factory.CreateRibbonButton
        Me.btnListenSound = Me.Factory.CreateRibbonButton
        Me.btnEraseSound = Me.Factory.CreateRibbonButton
        Me.grpStudioInsert = Me.Factory.CreateRibbonGroup
        Me.btnInsertScrapbook = Me.Factory.CreateRibbonButton
        Me.btnInsertVideo = Me.Factory.CreateRibbonButton
        Me.btnInsertQuiz = Me.Factory.CreateRibbonButton
        Me.Group2 = Me.Factory.CreateRibbonGroup
        Me.btnPublish = Me.Factory.CreateRibbonButton
        Me.menuPlay = Me.Factory.CreateRibbonMenu
        Me.btnPlay0 = Me.Factory.CreateRibbonButton
        Me.Separator4 = Me.Factory.CreateRibbonSeparator
        Me.btnPlay1 = Me.Factory.CreateRibbonButton
        Me.btnPlay2 = Me.Factory.CreateRibbonButton
        Me.grp_printer = Me.Factory.CreateRibbonGroup
        Me.mnuFlashPrint = Me.Factory.CreateRibbonMenu
        Me.btnFlashPrint0 = Me.Factory.CreateRibbonButton
        Me.Separator5 = Me.Factory.CreateRibbonSeparator
        Me.btnFlashPrint1 = Me.Factory.CreateRibbonButton
        Me.btnFlashPrint2 = Me.Factory.CreateRibbonButton
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tabGarlator.SuspendLayout()
        Me.grpMenu.SuspendLayout()
        Me.Group1.SuspendLayout()
        Me.grpToolbar.SuspendLayout()
        Me.BoxGarlator.SuspendLayout()
        Me.grpStudioInsert.SuspendLayout()
        Me.Group2.SuspendLayout()
        Me.grp_printer.SuspendLayout()
        '
        'tabGarlator
        '
        Me.tabGarlator.Groups.Add(Me.grpMenu)
        Me.tabGarlator.Groups.Add(Me.Group1)
        Me.tabGarlator.Groups.Add(Me.grpToolbar)
        Me.tabGarlator.Groups.Add(Me.grpStudioInsert)
        Me.tabGarlator.Groups.Add(Me.Group2)
        Me.tabGarlator.Groups.Add(Me.grp_printer)
        Me.tabGarlator.Label = "Garlator"
        Me.tabGarlator.Name = "tabGarlator"
        '
        'grpMenu
        '
        Me.grpMenu.Items.Add(Me.menuGarlator)
        Me.grpMenu.Name = "grpMenu"
        '
        'menuGarlator
        '
        Me.menuGarlator.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuGarlator.Image = My.Resources.Resources.garlator
        Me.menuGarlator.Items.Add(Me.tglConf)
        Me.menuGarlator.Items.Add(Me.tglStudio)
        Me.menuGarlator.Items.Add(Me.Separator1)
        Me.menuGarlator.Items.Add(Me.btnGlobal)
        Me.menuGarlator.Items.Add(Me.btnCreate)
        Me.menuGarlator.Items.Add(Me.Separator3)
        Me.menuGarlator.Items.Add(Me.btnLicenses)
        Me.menuGarlator.Items.Add(Me.btnUpdates)
        Me.menuGarlator.Label = "Garlator"
        Me.menuGarlator.Name = "menuGarlator"
        Me.menuGarlator.ShowImage = True
        '
        'tglConf
        '
        Me.tglConf.Checked = True
        Me.tglConf.Label = "Mode Conference"
        Me.tglConf.Name = "tglConf"
        Me.tglConf.ShowImage = True
        '
        'tglStudio
        '
        Me.tglStudio.Label = "Mode Studio"
        Me.tglStudio.Name = "tglStudio"
        Me.tglStudio.ShowImage = True
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'btnGlobal
        '
        Me.btnGlobal.Label = "Vidéo globale / Son global"
        Me.btnGlobal.Name = "btnGlobal"
        Me.btnGlobal.ShowImage = True
        '
        'btnCreate
        '
        Me.btnCreate.Image = My.Resources.Resources.diapo_flash
        Me.btnCreate.Label = "Générer les diapositives"
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.ShowImage = True
        Me.btnCreate.SuperTip = "Garlator : Créer les diapositives en flash"
        '
        'Separator3
        '
        Me.Separator3.Name = "Separator3"
        '
        'btnLicenses
        '
        Me.btnLicenses.Label = "Gestion des licences"
        Me.btnLicenses.Name = "btnLicenses"
        Me.btnLicenses.ShowImage = True
        '
        'btnUpdates
        '
        Me.btnUpdates.Label = "Mises à jour"
        Me.btnUpdates.Name = "btnUpdates"
        Me.btnUpdates.ShowImage = True
        '
        'Group1
        '
        Me.Group1.Items.Add(Me.menuConf)
        Me.Group1.Items.Add(Me.btnRess)
        Me.Group1.Name = "Group1"
        '
        'menuConf
        '
        Me.menuConf.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuConf.Image = My.Resources.Resources.parametre
        Me.menuConf.Items.Add(Me.btnConf_Presentation)
        Me.menuConf.Items.Add(Me.btnConf_Settings)
        Me.menuConf.Items.Add(Me.btnConf_FTP)
        Me.menuConf.Items.Add(Me.btnConf_SCORM)
        Me.menuConf.Items.Add(Me.btnConf_Wheel)
        Me.menuConf.Items.Add(Me.btnConf_Quiz)
        Me.menuConf.Items.Add(Me.btnConf_Capture)
        Me.menuConf.Items.Add(Me.btnConf_Theme)
        Me.menuConf.Items.Add(Me.btnConf_VideoServer)
        Me.menuConf.Items.Add(Me.btnConf_SmartOutput)
        Me.menuConf.Label = "Paramètres"
        Me.menuConf.Name = "menuConf"
        Me.menuConf.ShowImage = True
        '
        'btnConf_Presentation
        '
        Me.btnConf_Presentation.Image = My.Resources.Resources.parametre
        Me.btnConf_Presentation.Label = "Presentation"
        Me.btnConf_Presentation.Name = "btnConf_Presentation"
        Me.btnConf_Presentation.ShowImage = True
        '
        'btnConf_Settings
        '
        Me.btnConf_Settings.Image = My.Resources.Resources.reglage
        Me.btnConf_Settings.Label = "Settings"
        Me.btnConf_Settings.Name = "btnConf_Settings"
        Me.btnConf_Settings.ShowImage = True
        '
        'btnConf_FTP
        '
        Me.btnConf_FTP.Image = My.Resources.Resources.ftp
        Me.btnConf_FTP.Label = "FTP"
        Me.btnConf_FTP.Name = "btnConf_FTP"
        Me.btnConf_FTP.ShowImage = True
        '
        'btnConf_SCORM
        '
        Me.btnConf_SCORM.Image = My.Resources.Resources.scrom
        Me.btnConf_SCORM.Label = "SCORM"
        Me.btnConf_SCORM.Name = "btnConf_SCORM"
        Me.btnConf_SCORM.ShowImage = True
        '
        'btnConf_Wheel
        '
        Me.btnConf_Wheel.Image = My.Resources.Resources.wheel
        Me.btnConf_Wheel.Label = "Wheel"
        Me.btnConf_Wheel.Name = "btnConf_Wheel"
        Me.btnConf_Wheel.ShowImage = True
        '
        'btnConf_Quiz
        '
        Me.btnConf_Quiz.Image = My.Resources.Resources.quizz
        Me.btnConf_Quiz.Label = "Quiz"
        Me.btnConf_Quiz.Name = "btnConf_Quiz"
        Me.btnConf_Quiz.ShowImage = True
        '
        'btnConf_Capture
        '
        Me.btnConf_Capture.Image = My.Resources.Resources.screenshoot
        Me.btnConf_Capture.Label = "Screen Capture"
        Me.btnConf_Capture.Name = "btnConf_Capture"
        Me.btnConf_Capture.ShowImage = True
        '
        'btnConf_Theme
        '
        Me.btnConf_Theme.Image = My.Resources.Resources.theme
        Me.btnConf_Theme.Label = "Theme"
        Me.btnConf_Theme.Name = "btnConf_Theme"
        Me.btnConf_Theme.ShowImage = True
        '
        'btnConf_VideoServer
        '
        Me.btnConf_VideoServer.Image = My.Resources.Resources.video1
        Me.btnConf_VideoServer.Label = "Video Server"
        Me.btnConf_VideoServer.Name = "btnConf_VideoServer"
        Me.btnConf_VideoServer.ShowImage = True
        '
        'btnConf_SmartOutput
        '
        Me.btnConf_SmartOutput.Image = My.Resources.Resources.diapo_flash
        Me.btnConf_SmartOutput.Label = "Smart Output"
        Me.btnConf_SmartOutput.Name = "btnConf_SmartOutput"
        Me.btnConf_SmartOutput.ShowImage = True
        '
        'btnRess
        '
        Me.btnRess.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnRess.Image = My.Resources.Resources.ressource
        Me.btnRess.Label = "Ressource"
        Me.btnRess.Name = "btnRess"
        Me.btnRess.ShowImage = True
        Me.btnRess.SuperTip = "Garlator : ressource"
        '
        'grpToolbar
        '
        Me.grpToolbar.Items.Add(Me.BoxGarlator)
        Me.grpToolbar.Name = "grpToolbar"
        '
        'BoxGarlator
        '
        Me.BoxGarlator.Items.Add(Me.btnMicVol)
        Me.BoxGarlator.Items.Add(Me.btnRecord)
        Me.BoxGarlator.Items.Add(Me.btnStop)
        Me.BoxGarlator.Items.Add(Me.btnListenSound)
        Me.BoxGarlator.Items.Add(Me.btnEraseSound)
        Me.BoxGarlator.Name = "BoxGarlator"
        '
        'btnMicVol
        '
        Me.btnMicVol.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnMicVol.Image = My.Resources.Resources.micro
        Me.btnMicVol.Label = "Volume du micro"
        Me.btnMicVol.Name = "btnMicVol"
        Me.btnMicVol.ShowImage = True
        Me.btnMicVol.SuperTip = "Garlator : Régler le volume du micro"
        '
        'btnRecord
        '
        Me.btnRecord.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnRecord.Image = My.Resources.Resources.enregistrer
        Me.btnRecord.Label = "Enregistrer"
        Me.btnRecord.Name = "btnRecord"
        Me.btnRecord.ShowImage = True
        Me.btnRecord.SuperTip = "Garlator : Enregistrer"
        '
        'btnStop
        '
        Me.btnStop.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnStop.Enabled = False
        Me.btnStop.Image = My.Resources.Resources._stop
        Me.btnStop.Label = "Arrêter"
        Me.btnStop.Name = "btnStop"
        Me.btnStop.ShowImage = True
        Me.btnStop.SuperTip = "Garlator : Arrêter l'enregistrement"
        Me.btnStop.Visible = False
        '
        'btnListenSound
        '
        Me.btnListenSound.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnListenSound.Enabled = False
        Me.btnListenSound.Image = My.Resources.Resources.son_on
        Me.btnListenSound.Label = "Réécouter le son"
        Me.btnListenSound.Name = "btnListenSound"
        Me.btnListenSound.ShowImage = True
        Me.btnListenSound.SuperTip = "Garlator : Réécouter le son"
        '
        'btnEraseSound
        '
        Me.btnEraseSound.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnEraseSound.Enabled = False
        Me.btnEraseSound.Image = My.Resources.Resources.son_off
        Me.btnEraseSound.Label = "Effacer le son"
        Me.btnEraseSound.Name = "btnEraseSound"
        Me.btnEraseSound.ShowImage = True
        Me.btnEraseSound.SuperTip = "Garlator : Effacer le son"
        '
        'grpStudioInsert
        '
        Me.grpStudioInsert.Items.Add(Me.btnInsertScrapbook)
        Me.grpStudioInsert.Items.Add(Me.btnInsertVideo)
        Me.grpStudioInsert.Items.Add(Me.btnInsertQuiz)
        Me.grpStudioInsert.Name = "grpStudioInsert"
        '
        'btnInsertScrapbook
        '
        Me.btnInsertScrapbook.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnInsertScrapbook.Image = My.Resources.Resources.tableau_blanc
        Me.btnInsertScrapbook.Label = "Insérer un Tableau blanc"
        Me.btnInsertScrapbook.Name = "btnInsertScrapbook"
        Me.btnInsertScrapbook.ShowImage = True
        Me.btnInsertScrapbook.SuperTip = "Garlator : Insérer une animation Tableau blanc"
        '
        'btnInsertVideo
        '
        Me.btnInsertVideo.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnInsertVideo.Image = My.Resources.Resources.video
        Me.btnInsertVideo.Label = "Insérer une vidéo"
        Me.btnInsertVideo.Name = "btnInsertVideo"
        Me.btnInsertVideo.ShowImage = True
        Me.btnInsertVideo.SuperTip = "Garlator : Insérer une vidéo"
        '
        'btnInsertQuiz
        '
        Me.btnInsertQuiz.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnInsertQuiz.Image = My.Resources.Resources.quizz
        Me.btnInsertQuiz.Label = "Quiz"
        Me.btnInsertQuiz.Name = "btnInsertQuiz"
        Me.btnInsertQuiz.ShowImage = True
        Me.btnInsertQuiz.SuperTip = "Garlator : Insérer un Quiz"
        '
        'Group2
        '
        Me.Group2.Items.Add(Me.btnPublish)
        Me.Group2.Items.Add(Me.menuPlay)
        Me.Group2.Name = "Group2"
        '
        'btnPublish
        '
        Me.btnPublish.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.btnPublish.Image = My.Resources.Resources.export
        Me.btnPublish.Label = "Exporter"
        Me.btnPublish.Name = "btnPublish"
        Me.btnPublish.ShowImage = True
        Me.btnPublish.SuperTip = "Garlator : Publier la présentation"
        '
        'menuPlay
        '
        Me.menuPlay.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.menuPlay.Image = My.Resources.Resources.apercu
        Me.menuPlay.Items.Add(Me.btnPlay0)
        Me.menuPlay.Items.Add(Me.Separator4)
        Me.menuPlay.Items.Add(Me.btnPlay1)
        Me.menuPlay.Items.Add(Me.btnPlay2)
        Me.menuPlay.Label = "Aperçu"
        Me.menuPlay.Name = "menuPlay"
        Me.menuPlay.ShowImage = True
        '
        'btnPlay0
        '
        Me.btnPlay0.Label = "Automatique"
        Me.btnPlay0.Name = "btnPlay0"
        Me.btnPlay0.ShowImage = True
        '
        'Separator4
        '
        Me.Separator4.Name = "Separator4"
        '
        'btnPlay1
        '
        Me.btnPlay1.Label = "Flash"
        Me.btnPlay1.Name = "btnPlay1"
        Me.btnPlay1.ShowImage = True
        '
        'btnPlay2
        '
        Me.btnPlay2.Label = "HTML5"
        Me.btnPlay2.Name = "btnPlay2"
        Me.btnPlay2.ShowImage = True
        '
        'grp_printer
        '
        Me.grp_printer.Items.Add(Me.mnuFlashPrint)
        Me.grp_printer.Name = "grp_printer"
        '
        'mnuFlashPrint
        '
        Me.mnuFlashPrint.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.mnuFlashPrint.Image = My.Resources.Resources.imprimante
        Me.mnuFlashPrint.Items.Add(Me.btnFlashPrint0)
        Me.mnuFlashPrint.Items.Add(Me.Separator5)
        Me.mnuFlashPrint.Items.Add(Me.btnFlashPrint1)
        Me.mnuFlashPrint.Items.Add(Me.btnFlashPrint2)
        Me.mnuFlashPrint.Label = "Flash/HTML5 Printer"
        Me.mnuFlashPrint.Name = "mnuFlashPrint"
        Me.mnuFlashPrint.ShowImage = True
        '
        'btnFlashPrint0
        '
        Me.btnFlashPrint0.Label = "Automatique"
        Me.btnFlashPrint0.Name = "btnFlashPrint0"
        Me.btnFlashPrint0.ShowImage = True
        '
        'Separator5
        '
        Me.Separator5.Name = "Separator5"
        '
        'btnFlashPrint1
        '
        Me.btnFlashPrint1.Label = "Flash"
        Me.btnFlashPrint1.Name = "btnFlashPrint1"
        Me.btnFlashPrint1.ShowImage = True
        '
        'btnFlashPrint2
        '
        Me.btnFlashPrint2.Label = "HTML5"
        Me.btnFlashPrint2.Name = "btnFlashPrint2"
        Me.btnFlashPrint2.ShowImage = True
        '
        'Ribbon
        '
        Me.Name = "Ribbon"
        Me.RibbonType = "Microsoft.PowerPoint.Presentation"
        Me.Tabs.Add(Me.tabGarlator)
        Me.tabGarlator.ResumeLayout(False)
        Me.tabGarlator.PerformLayout()
        Me.grpMenu.ResumeLayout(False)
        Me.grpMenu.PerformLayout()
        Me.Group1.ResumeLayout(False)
        Me.Group1.PerformLayout()
        Me.grpToolbar.ResumeLayout(False)
        Me.grpToolbar.PerformLayout()
        Me.BoxGarlator.ResumeLayout(False)
        Me.BoxGarlator.PerformLayout()
        Me.grpStudioInsert.ResumeLayout(False)
        Me.grpStudioInsert.PerformLayout()
        Me.Group2.ResumeLayout(False)
        Me.Group2.PerformLayout()
        Me.grp_printer.ResumeLayout(False)
        Me.grp_printer.PerformLayout()

    End Sub

    Friend WithEvents tabGarlator As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents grpMenu As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents grpToolbar As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents BoxGarlator As Microsoft.Office.Tools.Ribbon.RibbonBox
    Friend WithEvents btnRess As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnCreate As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnRecord As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnStop As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnPublish As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents menuGarlator As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents tglConf As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents tglStudio As Microsoft.Office.Tools.Ribbon.RibbonToggleButton
    Friend WithEvents btnGlobal As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnLicenses As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnUpdates As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Separator3 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnMicVol As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnInsertScrapbook As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnInsertVideo As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnInsertQuiz As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnEraseSound As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnListenSound As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents menuConf As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnConf_Quiz As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnConf_Presentation As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnConf_Settings As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnConf_Wheel As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnConf_Capture As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnConf_Theme As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnConf_FTP As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnConf_SCORM As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnConf_VideoServer As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Group1 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents grpStudioInsert As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents Group2 As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents grp_printer As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents menuPlay As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnPlay0 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator4 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnPlay1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnPlay2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents mnuFlashPrint As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents btnFlashPrint0 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator5 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents btnFlashPrint1 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnFlashPrint2 As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnConf_SmartOutput As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
