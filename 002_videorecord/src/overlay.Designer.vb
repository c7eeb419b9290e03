Option Strict On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Overlay
    Inherits System.Windows.Forms.Form

    'Overlay overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Overlay))
        Me.previewPanel = New System.Windows.Forms.Panel()
        Me.previewPictureBoxForm = New System.Windows.Forms.PictureBox()
        Me.playTimer = New System.Windows.Forms.Timer(Me.components)
        Me.previewPanel.SuspendLayout()
        CType(Me.previewPictureBoxForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'previewPanel
        '
        Me.previewPanel.Controls.Add(Me.previewPictureBoxForm)
        resources.ApplyResources(Me.previewPanel, "previewPanel")
        Me.previewPanel.Name = "previewPanel"
        '
        'previewPictureBoxForm
        '
        resources.ApplyResources(Me.previewPictureBoxForm, "previewPictureBoxForm")
        Me.previewPictureBoxForm.Name = "previewPictureBoxForm"
        Me.previewPictureBoxForm.TabStop = False
        '
        'playTimer
        '
        Me.playTimer.Interval = 1
        '
        'Overlay
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CausesValidation = False
        Me.Controls.Add(Me.previewPanel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Overlay"
        Me.TopMost = True
        Me.previewPanel.ResumeLayout(False)
        CType(Me.previewPictureBoxForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents previewPanel As System.Windows.Forms.Panel
    Friend WithEvents previewPictureBoxForm As System.Windows.Forms.PictureBox
    Friend WithEvents playTimer As System.Windows.Forms.Timer
End Class
