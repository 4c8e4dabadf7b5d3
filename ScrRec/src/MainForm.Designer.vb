<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.tabCtrl = New System.Windows.Forms.TabControl
        Me.tabMain = New System.Windows.Forms.TabPage
        Me.btnPlay = New System.Windows.Forms.Button
        Me.btnPause = New System.Windows.Forms.Button
        Me.btnStop = New System.Windows.Forms.Button
        Me.btnStart = New System.Windows.Forms.Button
        Me.chkFollowMouse = New System.Windows.Forms.CheckBox
        Me.chkHighlightCursor = New System.Windows.Forms.CheckBox
        Me.chkRecordSound = New System.Windows.Forms.CheckBox
        Me.label8 = New System.Windows.Forms.Label
        Me.cbFormat = New System.Windows.Forms.ComboBox
        Me.cbAudioInputs = New System.Windows.Forms.ComboBox
        Me.label7 = New System.Windows.Forms.Label
        Me.cbAudioDevices = New System.Windows.Forms.ComboBox
        Me.label6 = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.edVideoFile = New System.Windows.Forms.TextBox
        Me.label5 = New System.Windows.Forms.Label
        Me.btnWindow = New System.Windows.Forms.Button
        Me.btnRect = New System.Windows.Forms.Button
        Me.lblVersion = New System.Windows.Forms.Label
        Me.edHeight = New System.Windows.Forms.TextBox
        Me.edTop = New System.Windows.Forms.TextBox
        Me.label4 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.edWidth = New System.Windows.Forms.TextBox
        Me.label2 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.edLeft = New System.Windows.Forms.TextBox
        Me.btnTest = New System.Windows.Forms.Button
        Me.tabAvi = New System.Windows.Forms.TabPage
        Me.edFrameRate = New System.Windows.Forms.TextBox
        Me.label11 = New System.Windows.Forms.Label
        Me.cbAudioCodecs = New System.Windows.Forms.ComboBox
        Me.btnConfig = New System.Windows.Forms.Button
        Me.label10 = New System.Windows.Forms.Label
        Me.cbVideoCodecs = New System.Windows.Forms.ComboBox
        Me.label9 = New System.Windows.Forms.Label
        Me.tabWmv = New System.Windows.Forms.TabPage
        Me.btnSelectProfile = New System.Windows.Forms.Button
        Me.edProfile = New System.Windows.Forms.TextBox
        Me.chkCustomProfile = New System.Windows.Forms.CheckBox
        Me.label14 = New System.Windows.Forms.Label
        Me.tbQuality = New System.Windows.Forms.TrackBar
        Me.label13 = New System.Windows.Forms.Label
        Me.label12 = New System.Windows.Forms.Label
        Me.tabCtrl.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabAvi.SuspendLayout()
        Me.tabWmv.SuspendLayout()
        CType(Me.tbQuality, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabCtrl
        '
        Me.tabCtrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabCtrl.Controls.Add(Me.tabMain)
        Me.tabCtrl.Controls.Add(Me.tabAvi)
        Me.tabCtrl.Controls.Add(Me.tabWmv)
        Me.tabCtrl.Location = New System.Drawing.Point(7, 5)
        Me.tabCtrl.Name = "tabCtrl"
        Me.tabCtrl.SelectedIndex = 0
        Me.tabCtrl.Size = New System.Drawing.Size(443, 256)
        Me.tabCtrl.TabIndex = 1
        '
        'tabMain
        '
        Me.tabMain.BackColor = System.Drawing.SystemColors.Control
        Me.tabMain.Controls.Add(Me.btnPlay)
        Me.tabMain.Controls.Add(Me.btnPause)
        Me.tabMain.Controls.Add(Me.btnStop)
        Me.tabMain.Controls.Add(Me.btnStart)
        Me.tabMain.Controls.Add(Me.chkFollowMouse)
        Me.tabMain.Controls.Add(Me.chkHighlightCursor)
        Me.tabMain.Controls.Add(Me.chkRecordSound)
        Me.tabMain.Controls.Add(Me.label8)
        Me.tabMain.Controls.Add(Me.cbFormat)
        Me.tabMain.Controls.Add(Me.cbAudioInputs)
        Me.tabMain.Controls.Add(Me.label7)
        Me.tabMain.Controls.Add(Me.cbAudioDevices)
        Me.tabMain.Controls.Add(Me.label6)
        Me.tabMain.Controls.Add(Me.btnBrowse)
        Me.tabMain.Controls.Add(Me.edVideoFile)
        Me.tabMain.Controls.Add(Me.label5)
        Me.tabMain.Controls.Add(Me.btnWindow)
        Me.tabMain.Controls.Add(Me.btnRect)
        Me.tabMain.Controls.Add(Me.lblVersion)
        Me.tabMain.Controls.Add(Me.edHeight)
        Me.tabMain.Controls.Add(Me.edTop)
        Me.tabMain.Controls.Add(Me.label4)
        Me.tabMain.Controls.Add(Me.label3)
        Me.tabMain.Controls.Add(Me.edWidth)
        Me.tabMain.Controls.Add(Me.label2)
        Me.tabMain.Controls.Add(Me.label1)
        Me.tabMain.Controls.Add(Me.edLeft)
        Me.tabMain.Controls.Add(Me.btnTest)
        Me.tabMain.Location = New System.Drawing.Point(4, 22)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.Padding = New System.Windows.Forms.Padding(3)
        Me.tabMain.Size = New System.Drawing.Size(435, 230)
        Me.tabMain.TabIndex = 0
        Me.tabMain.Text = "Main"
        '
        'btnPlay
        '
        Me.btnPlay.Location = New System.Drawing.Point(348, 198)
        Me.btnPlay.Name = "btnPlay"
        Me.btnPlay.Size = New System.Drawing.Size(75, 23)
        Me.btnPlay.TabIndex = 27
        Me.btnPlay.Text = "Play"
        Me.btnPlay.UseVisualStyleBackColor = True
        '
        'btnPause
        '
        Me.btnPause.Location = New System.Drawing.Point(257, 198)
        Me.btnPause.Name = "btnPause"
        Me.btnPause.Size = New System.Drawing.Size(75, 23)
        Me.btnPause.TabIndex = 26
        Me.btnPause.Text = "Pause"
        Me.btnPause.UseVisualStyleBackColor = True
        '
        'btnStop
        '
        Me.btnStop.Location = New System.Drawing.Point(174, 198)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(75, 23)
        Me.btnStop.TabIndex = 25
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(91, 198)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(75, 23)
        Me.btnStart.TabIndex = 24
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'chkFollowMouse
        '
        Me.chkFollowMouse.AutoSize = True
        Me.chkFollowMouse.Location = New System.Drawing.Point(330, 171)
        Me.chkFollowMouse.Name = "chkFollowMouse"
        Me.chkFollowMouse.Size = New System.Drawing.Size(91, 17)
        Me.chkFollowMouse.TabIndex = 23
        Me.chkFollowMouse.Text = "Follow Mouse"
        Me.chkFollowMouse.UseVisualStyleBackColor = True
        '
        'chkHighlightCursor
        '
        Me.chkHighlightCursor.AutoSize = True
        Me.chkHighlightCursor.Location = New System.Drawing.Point(213, 171)
        Me.chkHighlightCursor.Name = "chkHighlightCursor"
        Me.chkHighlightCursor.Size = New System.Drawing.Size(100, 17)
        Me.chkHighlightCursor.TabIndex = 22
        Me.chkHighlightCursor.Text = "Highlight Cursor"
        Me.chkHighlightCursor.UseVisualStyleBackColor = True
        '
        'chkRecordSound
        '
        Me.chkRecordSound.AutoSize = True
        Me.chkRecordSound.Location = New System.Drawing.Point(92, 171)
        Me.chkRecordSound.Name = "chkRecordSound"
        Me.chkRecordSound.Size = New System.Drawing.Size(95, 17)
        Me.chkRecordSound.TabIndex = 21
        Me.chkRecordSound.Text = "Record Sound"
        Me.chkRecordSound.UseVisualStyleBackColor = True
        '
        'label8
        '
        Me.label8.AutoSize = True
        Me.label8.Location = New System.Drawing.Point(345, 118)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(42, 13)
        Me.label8.TabIndex = 20
        Me.label8.Text = "Format:"
        '
        'cbFormat
        '
        Me.cbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFormat.FormattingEnabled = True
        Me.cbFormat.Location = New System.Drawing.Point(348, 136)
        Me.cbFormat.Name = "cbFormat"
        Me.cbFormat.Size = New System.Drawing.Size(75, 21)
        Me.cbFormat.TabIndex = 19
        '
        'cbAudioInputs
        '
        Me.cbAudioInputs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAudioInputs.FormattingEnabled = True
        Me.cbAudioInputs.Location = New System.Drawing.Point(92, 136)
        Me.cbAudioInputs.Name = "cbAudioInputs"
        Me.cbAudioInputs.Size = New System.Drawing.Size(240, 21)
        Me.cbAudioInputs.TabIndex = 18
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(22, 138)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(64, 13)
        Me.label7.TabIndex = 17
        Me.label7.Text = "Audio Input:"
        '
        'cbAudioDevices
        '
        Me.cbAudioDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAudioDevices.FormattingEnabled = True
        Me.cbAudioDevices.Location = New System.Drawing.Point(93, 103)
        Me.cbAudioDevices.Name = "cbAudioDevices"
        Me.cbAudioDevices.Size = New System.Drawing.Size(239, 21)
        Me.cbAudioDevices.TabIndex = 16
        '
        'label6
        '
        Me.label6.AutoSize = True
        Me.label6.Location = New System.Drawing.Point(12, 107)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(74, 13)
        Me.label6.TabIndex = 15
        Me.label6.Text = "Audio Device:"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(348, 71)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 14
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'edVideoFile
        '
        Me.edVideoFile.Location = New System.Drawing.Point(93, 72)
        Me.edVideoFile.Name = "edVideoFile"
        Me.edVideoFile.Size = New System.Drawing.Size(239, 20)
        Me.edVideoFile.TabIndex = 13
        '
        'label5
        '
        Me.label5.AutoSize = True
        Me.label5.Location = New System.Drawing.Point(31, 75)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(56, 13)
        Me.label5.TabIndex = 12
        Me.label5.Text = "Video File:"
        '
        'btnWindow
        '
        Me.btnWindow.Location = New System.Drawing.Point(348, 39)
        Me.btnWindow.Name = "btnWindow"
        Me.btnWindow.Size = New System.Drawing.Size(75, 23)
        Me.btnWindow.TabIndex = 11
        Me.btnWindow.Text = "Window"
        Me.btnWindow.UseVisualStyleBackColor = True
        '
        'btnRect
        '
        Me.btnRect.Location = New System.Drawing.Point(257, 39)
        Me.btnRect.Name = "btnRect"
        Me.btnRect.Size = New System.Drawing.Size(75, 23)
        Me.btnRect.TabIndex = 10
        Me.btnRect.Text = "Rectangle"
        Me.btnRect.UseVisualStyleBackColor = True
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Location = New System.Drawing.Point(254, 12)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(42, 13)
        Me.lblVersion.TabIndex = 5
        Me.lblVersion.Text = "Version"
        '
        'edHeight
        '
        Me.edHeight.Location = New System.Drawing.Point(198, 40)
        Me.edHeight.Name = "edHeight"
        Me.edHeight.Size = New System.Drawing.Size(38, 20)
        Me.edHeight.TabIndex = 9
        Me.edHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'edTop
        '
        Me.edTop.Location = New System.Drawing.Point(198, 9)
        Me.edTop.Name = "edTop"
        Me.edTop.Size = New System.Drawing.Size(38, 20)
        Me.edTop.TabIndex = 4
        Me.edTop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(150, 44)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(41, 13)
        Me.label4.TabIndex = 8
        Me.label4.Text = "Height:"
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Location = New System.Drawing.Point(160, 13)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(29, 13)
        Me.label3.TabIndex = 3
        Me.label3.Text = "Top:"
        '
        'edWidth
        '
        Me.edWidth.Location = New System.Drawing.Point(93, 40)
        Me.edWidth.Name = "edWidth"
        Me.edWidth.Size = New System.Drawing.Size(38, 20)
        Me.edWidth.TabIndex = 7
        Me.edWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(50, 45)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(38, 13)
        Me.label2.TabIndex = 6
        Me.label2.Text = "Width:"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(59, 13)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(28, 13)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Left:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'edLeft
        '
        Me.edLeft.Location = New System.Drawing.Point(93, 9)
        Me.edLeft.Name = "edLeft"
        Me.edLeft.Size = New System.Drawing.Size(38, 20)
        Me.edLeft.TabIndex = 2
        Me.edLeft.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(12, 24)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(23, 23)
        Me.btnTest.TabIndex = 0
        Me.btnTest.Text = "T"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'tabAvi
        '
        Me.tabAvi.BackColor = System.Drawing.SystemColors.Control
        Me.tabAvi.Controls.Add(Me.edFrameRate)
        Me.tabAvi.Controls.Add(Me.label11)
        Me.tabAvi.Controls.Add(Me.cbAudioCodecs)
        Me.tabAvi.Controls.Add(Me.btnConfig)
        Me.tabAvi.Controls.Add(Me.label10)
        Me.tabAvi.Controls.Add(Me.cbVideoCodecs)
        Me.tabAvi.Controls.Add(Me.label9)
        Me.tabAvi.Location = New System.Drawing.Point(4, 22)
        Me.tabAvi.Name = "tabAvi"
        Me.tabAvi.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAvi.Size = New System.Drawing.Size(435, 230)
        Me.tabAvi.TabIndex = 1
        Me.tabAvi.Text = "AVI"
        '
        'edFrameRate
        '
        Me.edFrameRate.Location = New System.Drawing.Point(292, 79)
        Me.edFrameRate.Name = "edFrameRate"
        Me.edFrameRate.Size = New System.Drawing.Size(33, 20)
        Me.edFrameRate.TabIndex = 6
        Me.edFrameRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label11
        '
        Me.label11.AutoSize = True
        Me.label11.Location = New System.Drawing.Point(218, 83)
        Me.label11.Name = "label11"
        Me.label11.Size = New System.Drawing.Size(65, 13)
        Me.label11.TabIndex = 5
        Me.label11.Text = "Frame Rate:"
        '
        'cbAudioCodecs
        '
        Me.cbAudioCodecs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAudioCodecs.FormattingEnabled = True
        Me.cbAudioCodecs.Location = New System.Drawing.Point(102, 45)
        Me.cbAudioCodecs.Name = "cbAudioCodecs"
        Me.cbAudioCodecs.Size = New System.Drawing.Size(223, 21)
        Me.cbAudioCodecs.TabIndex = 4
        '
        'btnConfig
        '
        Me.btnConfig.Location = New System.Drawing.Point(340, 12)
        Me.btnConfig.Name = "btnConfig"
        Me.btnConfig.Size = New System.Drawing.Size(75, 23)
        Me.btnConfig.TabIndex = 3
        Me.btnConfig.Text = "Configure..."
        Me.btnConfig.UseVisualStyleBackColor = True
        '
        'label10
        '
        Me.label10.AutoSize = True
        Me.label10.Location = New System.Drawing.Point(15, 50)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(71, 13)
        Me.label10.TabIndex = 2
        Me.label10.Text = "Audio Codec:"
        '
        'cbVideoCodecs
        '
        Me.cbVideoCodecs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVideoCodecs.FormattingEnabled = True
        Me.cbVideoCodecs.Location = New System.Drawing.Point(102, 13)
        Me.cbVideoCodecs.Name = "cbVideoCodecs"
        Me.cbVideoCodecs.Size = New System.Drawing.Size(223, 21)
        Me.cbVideoCodecs.TabIndex = 1
        '
        'label9
        '
        Me.label9.AutoSize = True
        Me.label9.Location = New System.Drawing.Point(15, 19)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(71, 13)
        Me.label9.TabIndex = 0
        Me.label9.Text = "Video Codec:"
        '
        'tabWmv
        '
        Me.tabWmv.BackColor = System.Drawing.SystemColors.Control
        Me.tabWmv.Controls.Add(Me.btnSelectProfile)
        Me.tabWmv.Controls.Add(Me.edProfile)
        Me.tabWmv.Controls.Add(Me.chkCustomProfile)
        Me.tabWmv.Controls.Add(Me.label14)
        Me.tabWmv.Controls.Add(Me.tbQuality)
        Me.tabWmv.Controls.Add(Me.label13)
        Me.tabWmv.Controls.Add(Me.label12)
        Me.tabWmv.Location = New System.Drawing.Point(4, 22)
        Me.tabWmv.Name = "tabWmv"
        Me.tabWmv.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWmv.Size = New System.Drawing.Size(435, 230)
        Me.tabWmv.TabIndex = 2
        Me.tabWmv.Text = "WMV"
        '
        'btnSelectProfile
        '
        Me.btnSelectProfile.Location = New System.Drawing.Point(390, 114)
        Me.btnSelectProfile.Name = "btnSelectProfile"
        Me.btnSelectProfile.Size = New System.Drawing.Size(25, 23)
        Me.btnSelectProfile.TabIndex = 6
        Me.btnSelectProfile.Text = "..."
        Me.btnSelectProfile.UseVisualStyleBackColor = True
        '
        'edProfile
        '
        Me.edProfile.Location = New System.Drawing.Point(21, 115)
        Me.edProfile.Name = "edProfile"
        Me.edProfile.Size = New System.Drawing.Size(353, 20)
        Me.edProfile.TabIndex = 5
        '
        'chkCustomProfile
        '
        Me.chkCustomProfile.AutoSize = True
        Me.chkCustomProfile.Location = New System.Drawing.Point(21, 92)
        Me.chkCustomProfile.Name = "chkCustomProfile"
        Me.chkCustomProfile.Size = New System.Drawing.Size(93, 17)
        Me.chkCustomProfile.TabIndex = 4
        Me.chkCustomProfile.Text = "Custom Profile"
        Me.chkCustomProfile.UseVisualStyleBackColor = True
        '
        'label14
        '
        Me.label14.AutoSize = True
        Me.label14.Location = New System.Drawing.Point(380, 47)
        Me.label14.Name = "label14"
        Me.label14.Size = New System.Drawing.Size(35, 13)
        Me.label14.TabIndex = 3
        Me.label14.Text = "Better"
        '
        'tbQuality
        '
        Me.tbQuality.Location = New System.Drawing.Point(60, 41)
        Me.tbQuality.Maximum = 9
        Me.tbQuality.Name = "tbQuality"
        Me.tbQuality.Size = New System.Drawing.Size(314, 45)
        Me.tbQuality.TabIndex = 2
        '
        'label13
        '
        Me.label13.AutoSize = True
        Me.label13.Location = New System.Drawing.Point(18, 47)
        Me.label13.Name = "label13"
        Me.label13.Size = New System.Drawing.Size(36, 13)
        Me.label13.TabIndex = 1
        Me.label13.Text = "Faster"
        '
        'label12
        '
        Me.label12.AutoSize = True
        Me.label12.Location = New System.Drawing.Point(66, 13)
        Me.label12.Name = "label12"
        Me.label12.Size = New System.Drawing.Size(42, 13)
        Me.label12.TabIndex = 0
        Me.label12.Text = "Quality:"
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(456, 266)
        Me.Controls.Add(Me.tabCtrl)
        Me.Name = "MainForm"
        Me.Text = "Screen Recorder"
        Me.tabCtrl.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabMain.PerformLayout()
        Me.tabAvi.ResumeLayout(False)
        Me.tabAvi.PerformLayout()
        Me.tabWmv.ResumeLayout(False)
        Me.tabWmv.PerformLayout()
        CType(Me.tbQuality, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tabCtrl As System.Windows.Forms.TabControl
    Private WithEvents tabMain As System.Windows.Forms.TabPage
    Private WithEvents btnPlay As System.Windows.Forms.Button
    Private WithEvents btnPause As System.Windows.Forms.Button
    Private WithEvents btnStop As System.Windows.Forms.Button
    Private WithEvents btnStart As System.Windows.Forms.Button
    Private WithEvents chkFollowMouse As System.Windows.Forms.CheckBox
    Private WithEvents chkHighlightCursor As System.Windows.Forms.CheckBox
    Private WithEvents chkRecordSound As System.Windows.Forms.CheckBox
    Private WithEvents label8 As System.Windows.Forms.Label
    Private WithEvents cbFormat As System.Windows.Forms.ComboBox
    Private WithEvents cbAudioInputs As System.Windows.Forms.ComboBox
    Private WithEvents label7 As System.Windows.Forms.Label
    Private WithEvents cbAudioDevices As System.Windows.Forms.ComboBox
    Private WithEvents label6 As System.Windows.Forms.Label
    Private WithEvents btnBrowse As System.Windows.Forms.Button
    Private WithEvents edVideoFile As System.Windows.Forms.TextBox
    Private WithEvents label5 As System.Windows.Forms.Label
    Private WithEvents btnWindow As System.Windows.Forms.Button
    Private WithEvents btnRect As System.Windows.Forms.Button
    Private WithEvents lblVersion As System.Windows.Forms.Label
    Private WithEvents edHeight As System.Windows.Forms.TextBox
    Private WithEvents edTop As System.Windows.Forms.TextBox
    Private WithEvents label4 As System.Windows.Forms.Label
    Private WithEvents label3 As System.Windows.Forms.Label
    Private WithEvents edWidth As System.Windows.Forms.TextBox
    Private WithEvents label2 As System.Windows.Forms.Label
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents edLeft As System.Windows.Forms.TextBox
    Private WithEvents btnTest As System.Windows.Forms.Button
    Private WithEvents tabAvi As System.Windows.Forms.TabPage
    Private WithEvents edFrameRate As System.Windows.Forms.TextBox
    Private WithEvents label11 As System.Windows.Forms.Label
    Private WithEvents cbAudioCodecs As System.Windows.Forms.ComboBox
    Private WithEvents btnConfig As System.Windows.Forms.Button
    Private WithEvents label10 As System.Windows.Forms.Label
    Private WithEvents cbVideoCodecs As System.Windows.Forms.ComboBox
    Private WithEvents label9 As System.Windows.Forms.Label
    Private WithEvents tabWmv As System.Windows.Forms.TabPage
    Private WithEvents btnSelectProfile As System.Windows.Forms.Button
    Private WithEvents edProfile As System.Windows.Forms.TextBox
    Private WithEvents chkCustomProfile As System.Windows.Forms.CheckBox
    Private WithEvents label14 As System.Windows.Forms.Label
    Private WithEvents tbQuality As System.Windows.Forms.TrackBar
    Private WithEvents label13 As System.Windows.Forms.Label
    Private WithEvents label12 As System.Windows.Forms.Label

End Class
