Partial Class frmRecord
    Inherits DorteTia.VB6Library.VB6Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRecord))
        Me.cmbSys = New DorteTia.VB6Library.VB6ComboBox()
        Me.cmdStep = New DorteTia.VB6Library.VB6CommandButton()
        Me.picGrabD = New DorteTia.VB6Library.VB6PictureBox()
        Me.picGrabE = New DorteTia.VB6Library.VB6PictureBox()
        Me.picGrab = New DorteTia.VB6Library.VB6PictureBox()
        Me.cmdGrab = New DorteTia.VB6Library.VB6CommandButton()
        Me.picStop = New DorteTia.VB6Library.VB6PictureBox()
        Me.picRec = New DorteTia.VB6Library.VB6PictureBox()
        Me.picPlay = New DorteTia.VB6Library.VB6PictureBox()
        Me.picStopD = New DorteTia.VB6Library.VB6PictureBox()
        Me.picStopE = New DorteTia.VB6Library.VB6PictureBox()
        Me.picPlayD = New DorteTia.VB6Library.VB6PictureBox()
        Me.picRecD = New DorteTia.VB6Library.VB6PictureBox()
        Me.picPlayE = New DorteTia.VB6Library.VB6PictureBox()
        Me.picRecE = New DorteTia.VB6Library.VB6PictureBox()
        Me.cmbSess = New DorteTia.VB6Library.VB6ComboBox()
        Me.cmdRecord = New DorteTia.VB6Library.VB6CommandButton()
        Me.cmdRun = New DorteTia.VB6Library.VB6CommandButton()
        Me.cmdStop = New DorteTia.VB6Library.VB6CommandButton()
        Me.chkAutoGrab = New DorteTia.VB6Library.VB6CheckBox()
        Me.lblSys = New DorteTia.VB6Library.VB6Label()
        Me.lblSess = New DorteTia.VB6Library.VB6Label()
        Me.lblSecs = New DorteTia.VB6Library.VB6Label()
        Me.imgInfo = New DorteTia.VB6Library.VB6Image()
        Me.chkStep = New System.Windows.Forms.CheckBox()
        Me.hlpProvider = New System.Windows.Forms.HelpProvider()
        Me.lblMsg = New DorteTia.VB6Library.VB6Label()
        Me.chkStepBreak = New System.Windows.Forms.CheckBox()
        Me.spinSecs = New System.Windows.Forms.TextBox()
        CType(Me.picGrabD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGrabE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGrab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRec, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPlay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStopD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picStopE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPlayD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRecD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPlayE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRecE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbSys
        '
        Me.cmbSys.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSys.Location = New System.Drawing.Point(64, 28)
        Me.cmbSys.Name = "cmbSys"
        Me.cmbSys.Size = New System.Drawing.Size(145, 21)
        Me.cmbSys.TabIndex = 21
        '
        'cmdStep
        '
        Me.cmdStep.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStep.Location = New System.Drawing.Point(88, 297)
        Me.cmdStep.Name = "cmdStep"
        Me.cmdStep.Size = New System.Drawing.Size(33, 17)
        Me.cmdStep.TabIndex = 18
        Me.cmdStep.Text = "Step"
        Me.cmdStep.UseVisualStyleBackColor = False
        '
        'picGrabD
        '
        Me.picGrabD.BackColor = System.Drawing.SystemColors.Control
        Me.picGrabD.BackgroundImage = CType(resources.GetObject("picGrabD.BackgroundImage"), System.Drawing.Image)
        Me.picGrabD.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.FixedSingle
        Me.picGrabD.Enabled = False
        Me.picGrabD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picGrabD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picGrabD.Location = New System.Drawing.Point(128, 321)
        Me.picGrabD.Name = "picGrabD"
        Me.picGrabD.Size = New System.Drawing.Size(33, 33)
        Me.picGrabD.TabIndex = 16
        Me.picGrabD.Visible = False
        '
        'picGrabE
        '
        Me.picGrabE.BackColor = System.Drawing.SystemColors.Control
        Me.picGrabE.BackgroundImage = CType(resources.GetObject("picGrabE.BackgroundImage"), System.Drawing.Image)
        Me.picGrabE.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.FixedSingle
        Me.picGrabE.Enabled = False
        Me.picGrabE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picGrabE.ForeColor = System.Drawing.SystemColors.ControlText
        Me.picGrabE.Location = New System.Drawing.Point(88, 321)
        Me.picGrabE.Name = "picGrabE"
        Me.picGrabE.Size = New System.Drawing.Size(33, 33)
        Me.picGrabE.TabIndex = 15
        Me.picGrabE.Visible = False
        '
        'picGrab
        '
        Me.picGrab.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.picGrab.BackColor = System.Drawing.SystemColors.Control
        Me.picGrab.BackgroundImage = CType(resources.GetObject("picGrab.BackgroundImage"), System.Drawing.Image)
        Me.picGrab.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.None
        Me.picGrab.Enabled = False
        Me.picGrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picGrab.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picGrab.Location = New System.Drawing.Point(8, 56)
        Me.picGrab.Name = "picGrab"
        Me.picGrab.Size = New System.Drawing.Size(33, 33)
        Me.picGrab.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.picGrab, "Click to grab the status bar")
        Me.picGrab.Visible = False
        '
        'cmdGrab
        '
        Me.cmdGrab.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGrab.Enabled = False
        Me.cmdGrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGrab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGrab.Location = New System.Drawing.Point(48, 305)
        Me.cmdGrab.Name = "cmdGrab"
        Me.cmdGrab.Size = New System.Drawing.Size(33, 17)
        Me.cmdGrab.TabIndex = 13
        Me.cmdGrab.Text = "Grab"
        Me.cmdGrab.UseVisualStyleBackColor = False
        Me.cmdGrab.Visible = False
        '
        'picStop
        '
        Me.picStop.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.picStop.BackColor = System.Drawing.SystemColors.Control
        Me.picStop.BackgroundImage = CType(resources.GetObject("picStop.BackgroundImage"), System.Drawing.Image)
        Me.picStop.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.None
        Me.picStop.DrawStyle = DorteTia.VB6Library.VBRUN.DrawStyleConstants.vbInvisible
        Me.picStop.FillColor = System.Drawing.SystemColors.Window
        Me.picStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picStop.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picStop.Location = New System.Drawing.Point(144, 56)
        Me.picStop.Name = "picStop"
        Me.picStop.Size = New System.Drawing.Size(41, 41)
        Me.picStop.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.picStop, "Click to stop recording")
        '
        'picRec
        '
        Me.picRec.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.picRec.BackColor = System.Drawing.SystemColors.Control
        Me.picRec.BackgroundImage = CType(resources.GetObject("picRec.BackgroundImage"), System.Drawing.Image)
        Me.picRec.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.None
        Me.picRec.DrawStyle = DorteTia.VB6Library.VBRUN.DrawStyleConstants.vbInvisible
        Me.picRec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRec.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picRec.Location = New System.Drawing.Point(64, 56)
        Me.picRec.Name = "picRec"
        Me.picRec.Size = New System.Drawing.Size(41, 41)
        Me.picRec.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.picRec, "Click to start recording")
        '
        'picPlay
        '
        Me.picPlay.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.picPlay.BackColor = System.Drawing.SystemColors.Control
        Me.picPlay.BackgroundImage = CType(resources.GetObject("picPlay.BackgroundImage"), System.Drawing.Image)
        Me.picPlay.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.None
        Me.picPlay.DrawStyle = DorteTia.VB6Library.VBRUN.DrawStyleConstants.vbInvisible
        Me.picPlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPlay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picPlay.Location = New System.Drawing.Point(104, 56)
        Me.picPlay.Name = "picPlay"
        Me.picPlay.Size = New System.Drawing.Size(41, 41)
        Me.picPlay.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.picPlay, "Click to run recording")
        '
        'picStopD
        '
        Me.picStopD.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.picStopD.BackColor = System.Drawing.SystemColors.Window
        Me.picStopD.BackgroundImage = CType(resources.GetObject("picStopD.BackgroundImage"), System.Drawing.Image)
        Me.picStopD.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.None
        Me.picStopD.Enabled = False
        Me.picStopD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picStopD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picStopD.Location = New System.Drawing.Point(120, 409)
        Me.picStopD.Name = "picStopD"
        Me.picStopD.Size = New System.Drawing.Size(41, 41)
        Me.picStopD.TabIndex = 9
        Me.picStopD.Visible = False
        '
        'picStopE
        '
        Me.picStopE.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.picStopE.BackColor = System.Drawing.SystemColors.Window
        Me.picStopE.BackgroundImage = CType(resources.GetObject("picStopE.BackgroundImage"), System.Drawing.Image)
        Me.picStopE.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.None
        Me.picStopE.Enabled = False
        Me.picStopE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picStopE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picStopE.Location = New System.Drawing.Point(120, 361)
        Me.picStopE.Name = "picStopE"
        Me.picStopE.Size = New System.Drawing.Size(41, 41)
        Me.picStopE.TabIndex = 8
        Me.picStopE.Visible = False
        '
        'picPlayD
        '
        Me.picPlayD.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.picPlayD.BackColor = System.Drawing.SystemColors.Window
        Me.picPlayD.BackgroundImage = CType(resources.GetObject("picPlayD.BackgroundImage"), System.Drawing.Image)
        Me.picPlayD.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.None
        Me.picPlayD.Enabled = False
        Me.picPlayD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPlayD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picPlayD.Location = New System.Drawing.Point(64, 409)
        Me.picPlayD.Name = "picPlayD"
        Me.picPlayD.Size = New System.Drawing.Size(41, 41)
        Me.picPlayD.TabIndex = 7
        Me.picPlayD.Visible = False
        '
        'picRecD
        '
        Me.picRecD.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.picRecD.BackColor = System.Drawing.SystemColors.Window
        Me.picRecD.BackgroundImage = CType(resources.GetObject("picRecD.BackgroundImage"), System.Drawing.Image)
        Me.picRecD.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.None
        Me.picRecD.Enabled = False
        Me.picRecD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRecD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picRecD.Location = New System.Drawing.Point(8, 409)
        Me.picRecD.Name = "picRecD"
        Me.picRecD.Size = New System.Drawing.Size(41, 41)
        Me.picRecD.TabIndex = 6
        Me.picRecD.Visible = False
        '
        'picPlayE
        '
        Me.picPlayE.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.picPlayE.BackColor = System.Drawing.SystemColors.Window
        Me.picPlayE.BackgroundImage = CType(resources.GetObject("picPlayE.BackgroundImage"), System.Drawing.Image)
        Me.picPlayE.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.None
        Me.picPlayE.Enabled = False
        Me.picPlayE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPlayE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picPlayE.Location = New System.Drawing.Point(64, 361)
        Me.picPlayE.Name = "picPlayE"
        Me.picPlayE.Size = New System.Drawing.Size(41, 41)
        Me.picPlayE.TabIndex = 5
        Me.picPlayE.Visible = False
        '
        'picRecE
        '
        Me.picRecE.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.picRecE.BackColor = System.Drawing.SystemColors.Window
        Me.picRecE.BackgroundImage = CType(resources.GetObject("picRecE.BackgroundImage"), System.Drawing.Image)
        Me.picRecE.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.None
        Me.picRecE.Enabled = False
        Me.picRecE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRecE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picRecE.Location = New System.Drawing.Point(8, 361)
        Me.picRecE.Name = "picRecE"
        Me.picRecE.Size = New System.Drawing.Size(41, 41)
        Me.picRecE.TabIndex = 4
        Me.picRecE.Visible = False
        '
        'cmbSess
        '
        Me.cmbSess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSess.Location = New System.Drawing.Point(64, 6)
        Me.cmbSess.Name = "cmbSess"
        Me.cmbSess.Size = New System.Drawing.Size(145, 21)
        Me.cmbSess.TabIndex = 0
        '
        'cmdRecord
        '
        Me.cmdRecord.BackColor = System.Drawing.SystemColors.Window
        Me.cmdRecord.Enabled = False
        Me.cmdRecord.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRecord.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRecord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRecord.Location = New System.Drawing.Point(8, 329)
        Me.cmdRecord.Name = "cmdRecord"
        Me.cmdRecord.Size = New System.Drawing.Size(33, 25)
        Me.cmdRecord.TabIndex = 3
        Me.cmdRecord.Text = "rec"
        Me.cmdRecord.UseVisualStyleBackColor = False
        Me.cmdRecord.Visible = False
        '
        'cmdRun
        '
        Me.cmdRun.BackColor = System.Drawing.SystemColors.Window
        Me.cmdRun.Enabled = False
        Me.cmdRun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRun.Location = New System.Drawing.Point(48, 329)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(33, 25)
        Me.cmdRun.TabIndex = 2
        Me.cmdRun.Text = "run"
        Me.cmdRun.UseVisualStyleBackColor = False
        Me.cmdRun.Visible = False
        '
        'cmdStop
        '
        Me.cmdStop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStop.Enabled = False
        Me.cmdStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStop.Location = New System.Drawing.Point(8, 297)
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.Size = New System.Drawing.Size(33, 25)
        Me.cmdStop.TabIndex = 1
        Me.cmdStop.Text = "Stop"
        Me.ToolTip1.SetToolTip(Me.cmdStop, "Click to stop recording")
        Me.cmdStop.UseVisualStyleBackColor = False
        Me.cmdStop.Visible = False
        '
        'chkAutoGrab
        '
        Me.chkAutoGrab.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoGrab.Checked = True
        Me.chkAutoGrab.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoGrab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoGrab.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoGrab.HelpContextID = 400
        Me.chkAutoGrab.Location = New System.Drawing.Point(8, 96)
        Me.chkAutoGrab.Name = "chkAutoGrab"
        Me.chkAutoGrab.Size = New System.Drawing.Size(177, 18)
        Me.chkAutoGrab.TabIndex = 20
        Me.chkAutoGrab.Text = "Auto grab"
        Me.ToolTip1.SetToolTip(Me.chkAutoGrab, "Check to enable automatic status bar 'grab' at end of recording")
        Me.chkAutoGrab.UseVisualStyleBackColor = False
        '
        'lblSys
        '
        Me.lblSys.BackColor = System.Drawing.SystemColors.Control
        Me.lblSys.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSys.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSys.Location = New System.Drawing.Point(8, 32)
        Me.lblSys.Name = "lblSys"
        Me.lblSys.Size = New System.Drawing.Size(49, 17)
        Me.lblSys.TabIndex = 26
        Me.lblSys.Text = "System"
        '
        'lblSess
        '
        Me.lblSess.BackColor = System.Drawing.SystemColors.Control
        Me.lblSess.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSess.Location = New System.Drawing.Point(8, 8)
        Me.lblSess.Name = "lblSess"
        Me.lblSess.Size = New System.Drawing.Size(49, 17)
        Me.lblSess.TabIndex = 25
        Me.lblSess.Text = "Session"
        '
        'lblSecs
        '
        Me.lblSecs.BackColor = System.Drawing.SystemColors.Control
        Me.lblSecs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSecs.Location = New System.Drawing.Point(192, 96)
        Me.lblSecs.Name = "lblSecs"
        Me.lblSecs.Size = New System.Drawing.Size(41, 17)
        Me.lblSecs.TabIndex = 22
        Me.lblSecs.Text = "secs"
        '
        'imgInfo
        '
        Me.imgInfo.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.Flat
        Me.imgInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.imgInfo.ErrorImage = Nothing
        Me.imgInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.imgInfo.Image = CType(resources.GetObject("imgInfo.Image"), System.Drawing.Image)
        Me.imgInfo.InitialImage = Nothing
        Me.imgInfo.Location = New System.Drawing.Point(216, 8)
        Me.imgInfo.Name = "imgInfo"
        Me.imgInfo.Size = New System.Drawing.Size(16, 16)
        Me.imgInfo.TabIndex = 27
        Me.imgInfo.TabStop = False
        '
        'chkStep
        '
        Me.chkStep.AutoSize = True
        Me.chkStep.Location = New System.Drawing.Point(8, 120)
        Me.chkStep.Name = "chkStep"
        Me.chkStep.Size = New System.Drawing.Size(82, 17)
        Me.chkStep.TabIndex = 29
        Me.chkStep.Text = "Enable step"
        Me.chkStep.UseVisualStyleBackColor = True
        '
        'lblMsg
        '
        Me.lblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMsg.Location = New System.Drawing.Point(5, 121)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(204, 53)
        Me.lblMsg.TabIndex = 24
        '
        'chkStepBreak
        '
        Me.chkStepBreak.AutoSize = True
        Me.chkStepBreak.Location = New System.Drawing.Point(8, 144)
        Me.chkStepBreak.Name = "chkStepBreak"
        Me.chkStepBreak.Size = New System.Drawing.Size(93, 17)
        Me.chkStepBreak.TabIndex = 30
        Me.chkStepBreak.Text = "Break on error"
        Me.chkStepBreak.UseVisualStyleBackColor = True
        '
        'spinSecs
        '
        Me.spinSecs.Location = New System.Drawing.Point(167, 93)
        Me.spinSecs.Name = "spinSecs"
        Me.spinSecs.Size = New System.Drawing.Size(25, 20)
        Me.spinSecs.TabIndex = 31
        Me.spinSecs.Text = "5"
        '
        'frmRecord
        '
        Me.BorderStyle = DorteTia.VB6Library.VBRUN.FormBorderStyleConstants.vbFixedToolWindow
        Me.ClientSize = New System.Drawing.Size(239, 476)
        Me.Controls.Add(Me.spinSecs)
        Me.Controls.Add(Me.chkStepBreak)
        Me.Controls.Add(Me.chkStep)
        Me.Controls.Add(Me.cmbSys)
        Me.Controls.Add(Me.cmdStep)
        Me.Controls.Add(Me.picGrabD)
        Me.Controls.Add(Me.picGrabE)
        Me.Controls.Add(Me.picGrab)
        Me.Controls.Add(Me.cmdGrab)
        Me.Controls.Add(Me.picStop)
        Me.Controls.Add(Me.picRec)
        Me.Controls.Add(Me.picPlay)
        Me.Controls.Add(Me.picStopD)
        Me.Controls.Add(Me.picStopE)
        Me.Controls.Add(Me.picPlayD)
        Me.Controls.Add(Me.picRecD)
        Me.Controls.Add(Me.picPlayE)
        Me.Controls.Add(Me.picRecE)
        Me.Controls.Add(Me.cmbSess)
        Me.Controls.Add(Me.cmdRecord)
        Me.Controls.Add(Me.cmdRun)
        Me.Controls.Add(Me.cmdStop)
        Me.Controls.Add(Me.chkAutoGrab)
        Me.Controls.Add(Me.lblSys)
        Me.Controls.Add(Me.lblSess)
        Me.Controls.Add(Me.lblSecs)
        Me.Controls.Add(Me.imgInfo)
        Me.Controls.Add(Me.lblMsg)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpContextID = 100
        Me.Location = New System.Drawing.Point(3, 21)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmRecord"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form1"
        CType(Me.picGrabD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGrabE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGrab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRec, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPlay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStopD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picStopE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPlayD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRecD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPlayE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRecE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
