<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.btnCrysisSave = New System.Windows.Forms.Button
        Me.gamepix = New System.Windows.Forms.PictureBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.HDRRender = New System.Windows.Forms.CheckBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.CrysisHeight = New System.Windows.Forms.TextBox
        Me.CrysisWidth = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.DisplayInfo = New System.Windows.Forms.CheckBox
        Me.DX10 = New System.Windows.Forms.RadioButton
        Me.DX9 = New System.Windows.Forms.RadioButton
        Me.FullScreen = New System.Windows.Forms.CheckBox
        Me.Devmode = New System.Windows.Forms.CheckBox
        Me.btnFindCrysisexe = New System.Windows.Forms.Button
        Me.lblCrysisInstall = New System.Windows.Forms.Label
        Me.ofd = New System.Windows.Forms.OpenFileDialog
        Me.btnFindEditorexe = New System.Windows.Forms.Button
        Me.lblEditorInstall = New System.Windows.Forms.Label
        CType(Me.gamepix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCrysisSave
        '
        Me.btnCrysisSave.Location = New System.Drawing.Point(321, 99)
        Me.btnCrysisSave.Name = "btnCrysisSave"
        Me.btnCrysisSave.Size = New System.Drawing.Size(161, 39)
        Me.btnCrysisSave.TabIndex = 30
        Me.btnCrysisSave.Text = "Save Settings"
        Me.btnCrysisSave.UseVisualStyleBackColor = True
        '
        'gamepix
        '
        Me.gamepix.Location = New System.Drawing.Point(15, 47)
        Me.gamepix.Name = "gamepix"
        Me.gamepix.Size = New System.Drawing.Size(50, 50)
        Me.gamepix.TabIndex = 29
        Me.gamepix.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.HDRRender)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.btnCrysisSave)
        Me.GroupBox1.Controls.Add(Me.CrysisHeight)
        Me.GroupBox1.Controls.Add(Me.CrysisWidth)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.DisplayInfo)
        Me.GroupBox1.Controls.Add(Me.DX10)
        Me.GroupBox1.Controls.Add(Me.DX9)
        Me.GroupBox1.Controls.Add(Me.FullScreen)
        Me.GroupBox1.Controls.Add(Me.Devmode)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 112)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(504, 158)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Basic Settings"
        '
        'HDRRender
        '
        Me.HDRRender.AutoSize = True
        Me.HDRRender.Location = New System.Drawing.Point(27, 76)
        Me.HDRRender.Name = "HDRRender"
        Me.HDRRender.Size = New System.Drawing.Size(102, 17)
        Me.HDRRender.TabIndex = 31
        Me.HDRRender.Text = "HDR Rendering"
        Me.HDRRender.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(257, 99)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 13)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "Height"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(193, 99)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(35, 13)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "Width"
        '
        'CrysisHeight
        '
        Me.CrysisHeight.Location = New System.Drawing.Point(246, 118)
        Me.CrysisHeight.Name = "CrysisHeight"
        Me.CrysisHeight.Size = New System.Drawing.Size(59, 20)
        Me.CrysisHeight.TabIndex = 20
        Me.CrysisHeight.Text = "768"
        Me.CrysisHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CrysisWidth
        '
        Me.CrysisWidth.Location = New System.Drawing.Point(181, 118)
        Me.CrysisWidth.Name = "CrysisWidth"
        Me.CrysisWidth.Size = New System.Drawing.Size(59, 20)
        Me.CrysisWidth.TabIndex = 19
        Me.CrysisWidth.Text = "1024"
        Me.CrysisWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 109)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(168, 13)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Resolution (Default is current Res)"
        '
        'DisplayInfo
        '
        Me.DisplayInfo.AutoSize = True
        Me.DisplayInfo.Location = New System.Drawing.Point(235, 53)
        Me.DisplayInfo.Name = "DisplayInfo"
        Me.DisplayInfo.Size = New System.Drawing.Size(154, 17)
        Me.DisplayInfo.TabIndex = 4
        Me.DisplayInfo.Text = "DisplayInfo (Ingame/Editor)"
        Me.DisplayInfo.UseVisualStyleBackColor = True
        '
        'DX10
        '
        Me.DX10.AutoSize = True
        Me.DX10.Location = New System.Drawing.Point(287, 29)
        Me.DX10.Name = "DX10"
        Me.DX10.Size = New System.Drawing.Size(52, 17)
        Me.DX10.TabIndex = 3
        Me.DX10.Text = "DX10"
        Me.DX10.UseVisualStyleBackColor = True
        '
        'DX9
        '
        Me.DX9.AutoSize = True
        Me.DX9.Checked = True
        Me.DX9.Location = New System.Drawing.Point(235, 29)
        Me.DX9.Name = "DX9"
        Me.DX9.Size = New System.Drawing.Size(46, 17)
        Me.DX9.TabIndex = 2
        Me.DX9.TabStop = True
        Me.DX9.Text = "DX9"
        Me.DX9.UseVisualStyleBackColor = True
        '
        'FullScreen
        '
        Me.FullScreen.AutoSize = True
        Me.FullScreen.Checked = True
        Me.FullScreen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FullScreen.Location = New System.Drawing.Point(27, 53)
        Me.FullScreen.Name = "FullScreen"
        Me.FullScreen.Size = New System.Drawing.Size(170, 17)
        Me.FullScreen.TabIndex = 1
        Me.FullScreen.Text = "Full Screen (recommended on)"
        Me.FullScreen.UseVisualStyleBackColor = True
        '
        'Devmode
        '
        Me.Devmode.AutoSize = True
        Me.Devmode.Checked = True
        Me.Devmode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Devmode.Location = New System.Drawing.Point(27, 30)
        Me.Devmode.Name = "Devmode"
        Me.Devmode.Size = New System.Drawing.Size(167, 17)
        Me.Devmode.TabIndex = 0
        Me.Devmode.Text = "Dev Mode (recommended on)"
        Me.Devmode.UseVisualStyleBackColor = True
        '
        'btnFindCrysisexe
        '
        Me.btnFindCrysisexe.Location = New System.Drawing.Point(87, 47)
        Me.btnFindCrysisexe.Name = "btnFindCrysisexe"
        Me.btnFindCrysisexe.Size = New System.Drawing.Size(153, 23)
        Me.btnFindCrysisexe.TabIndex = 26
        Me.btnFindCrysisexe.Text = "Find Crysis Executable"
        Me.btnFindCrysisexe.UseVisualStyleBackColor = True
        '
        'lblCrysisInstall
        '
        Me.lblCrysisInstall.Location = New System.Drawing.Point(247, 47)
        Me.lblCrysisInstall.Name = "lblCrysisInstall"
        Me.lblCrysisInstall.Size = New System.Drawing.Size(272, 23)
        Me.lblCrysisInstall.TabIndex = 27
        Me.lblCrysisInstall.Text = "None"
        Me.lblCrysisInstall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ofd
        '
        Me.ofd.FileName = "OpenFileDialog1"
        '
        'btnFindEditorexe
        '
        Me.btnFindEditorexe.Location = New System.Drawing.Point(87, 76)
        Me.btnFindEditorexe.Name = "btnFindEditorexe"
        Me.btnFindEditorexe.Size = New System.Drawing.Size(153, 23)
        Me.btnFindEditorexe.TabIndex = 31
        Me.btnFindEditorexe.Text = "Find Editor Executable"
        Me.btnFindEditorexe.UseVisualStyleBackColor = True
        '
        'lblEditorInstall
        '
        Me.lblEditorInstall.Location = New System.Drawing.Point(247, 76)
        Me.lblEditorInstall.Name = "lblEditorInstall"
        Me.lblEditorInstall.Size = New System.Drawing.Size(272, 23)
        Me.lblEditorInstall.TabIndex = 32
        Me.lblEditorInstall.Text = "None"
        Me.lblEditorInstall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MainControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lblEditorInstall)
        Me.Controls.Add(Me.btnFindEditorexe)
        Me.Controls.Add(Me.gamepix)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnFindCrysisexe)
        Me.Controls.Add(Me.lblCrysisInstall)
        Me.MinimumSize = New System.Drawing.Size(535, 2)
        Me.Name = "MainControl"
        Me.Size = New System.Drawing.Size(533, 282)
        CType(Me.gamepix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCrysisSave As System.Windows.Forms.Button
    Friend WithEvents gamepix As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CrysisHeight As System.Windows.Forms.TextBox
    Friend WithEvents CrysisWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents DisplayInfo As System.Windows.Forms.CheckBox
    Friend WithEvents DX10 As System.Windows.Forms.RadioButton
    Friend WithEvents DX9 As System.Windows.Forms.RadioButton
    Friend WithEvents FullScreen As System.Windows.Forms.CheckBox
    Friend WithEvents Devmode As System.Windows.Forms.CheckBox
    Friend WithEvents btnFindCrysisexe As System.Windows.Forms.Button
    Friend WithEvents lblCrysisInstall As System.Windows.Forms.Label
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnFindEditorexe As Button
    Friend WithEvents lblEditorInstall As Label
    Friend WithEvents HDRRender As System.Windows.Forms.CheckBox

End Class
