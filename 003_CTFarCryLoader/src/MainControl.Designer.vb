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
        Me.Save = New System.Windows.Forms.Button
        Me.gamepix = New System.Windows.Forms.PictureBox
        Me.FarCryexe = New System.Windows.Forms.Button
        Me.lblFarCryInstall = New System.Windows.Forms.Label
        Me.ofd = New System.Windows.Forms.OpenFileDialog
        Me.Editorexe = New System.Windows.Forms.Button
        Me.lblEditorInstall = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.FarCryHeight = New System.Windows.Forms.TextBox
        Me.FarCryWidth = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.DisplayInfo = New System.Windows.Forms.CheckBox
        Me.FullScreen = New System.Windows.Forms.CheckBox
        Me.Devmode = New System.Windows.Forms.CheckBox
        CType(Me.gamepix, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Save
        '
        Me.Save.Location = New System.Drawing.Point(337, 86)
        Me.Save.Name = "Save"
        Me.Save.Size = New System.Drawing.Size(161, 39)
        Me.Save.TabIndex = 30
        Me.Save.Text = "Save Settings"
        Me.Save.UseVisualStyleBackColor = True
        '
        'gamepix
        '
        Me.gamepix.Location = New System.Drawing.Point(15, 47)
        Me.gamepix.Name = "gamepix"
        Me.gamepix.Size = New System.Drawing.Size(50, 50)
        Me.gamepix.TabIndex = 29
        Me.gamepix.TabStop = False
        '
        'FarCryexe
        '
        Me.FarCryexe.Location = New System.Drawing.Point(87, 47)
        Me.FarCryexe.Name = "FarCryexe"
        Me.FarCryexe.Size = New System.Drawing.Size(153, 23)
        Me.FarCryexe.TabIndex = 26
        Me.FarCryexe.Text = "Find FarCry Executable"
        Me.FarCryexe.UseVisualStyleBackColor = True
        '
        'lblFarCryInstall
        '
        Me.lblFarCryInstall.Location = New System.Drawing.Point(247, 47)
        Me.lblFarCryInstall.Name = "lblFarCryInstall"
        Me.lblFarCryInstall.Size = New System.Drawing.Size(272, 23)
        Me.lblFarCryInstall.TabIndex = 27
        Me.lblFarCryInstall.Text = "None"
        Me.lblFarCryInstall.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ofd
        '
        Me.ofd.FileName = "*.exe"
        Me.ofd.Filter = "Exe Files|*.exe"
        '
        'Editorexe
        '
        Me.Editorexe.Location = New System.Drawing.Point(87, 76)
        Me.Editorexe.Name = "Editorexe"
        Me.Editorexe.Size = New System.Drawing.Size(153, 23)
        Me.Editorexe.TabIndex = 31
        Me.Editorexe.Text = "Find Editor Executable"
        Me.Editorexe.UseVisualStyleBackColor = True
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
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Save)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.FarCryHeight)
        Me.GroupBox2.Controls.Add(Me.FarCryWidth)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.DisplayInfo)
        Me.GroupBox2.Controls.Add(Me.FullScreen)
        Me.GroupBox2.Controls.Add(Me.Devmode)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 126)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(504, 149)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "New Basic Settings"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(254, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Height"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(195, 86)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Width"
        '
        'FarCryHeight
        '
        Me.FarCryHeight.Location = New System.Drawing.Point(246, 105)
        Me.FarCryHeight.Name = "FarCryHeight"
        Me.FarCryHeight.Size = New System.Drawing.Size(59, 20)
        Me.FarCryHeight.TabIndex = 20
        Me.FarCryHeight.Text = "768"
        Me.FarCryHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FarCryWidth
        '
        Me.FarCryWidth.Location = New System.Drawing.Point(181, 105)
        Me.FarCryWidth.Name = "FarCryWidth"
        Me.FarCryWidth.Size = New System.Drawing.Size(59, 20)
        Me.FarCryWidth.TabIndex = 19
        Me.FarCryWidth.Text = "1024"
        Me.FarCryWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Resolution (Default is current Res)"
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
        'MainControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblEditorInstall)
        Me.Controls.Add(Me.Editorexe)
        Me.Controls.Add(Me.gamepix)
        Me.Controls.Add(Me.FarCryexe)
        Me.Controls.Add(Me.lblFarCryInstall)
        Me.MinimumSize = New System.Drawing.Size(535, 2)
        Me.Name = "MainControl"
        Me.Size = New System.Drawing.Size(533, 293)
        CType(Me.gamepix, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Save As System.Windows.Forms.Button
    Friend WithEvents gamepix As System.Windows.Forms.PictureBox
    Friend WithEvents FarCryexe As System.Windows.Forms.Button
    Friend WithEvents lblFarCryInstall As System.Windows.Forms.Label
    Friend WithEvents ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Editorexe As System.Windows.Forms.Button
    Friend WithEvents lblEditorInstall As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FarCryHeight As System.Windows.Forms.TextBox
    Friend WithEvents FarCryWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DisplayInfo As System.Windows.Forms.CheckBox
    Friend WithEvents FullScreen As System.Windows.Forms.CheckBox
    Friend WithEvents Devmode As System.Windows.Forms.CheckBox

End Class
