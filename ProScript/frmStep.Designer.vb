<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStep
  Inherits DorteTia.VB6Library.VB6Form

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

  Public WithEvents picStep As DorteTia.VB6Library.VB6PictureBox
  Public WithEvents picStop As DorteTia.VB6Library.VB6PictureBox
  Public WithEvents picPlay As DorteTia.VB6Library.VB6PictureBox
  Public WithEvents cmdPlay As DorteTia.VB6Library.VB6CommandButton
  Public WithEvents cmdStop As DorteTia.VB6Library.VB6CommandButton
  Public WithEvents picPlayD As DorteTia.VB6Library.VB6PictureBox
  Public WithEvents picPlayE As DorteTia.VB6Library.VB6PictureBox
  Public WithEvents picStopD As DorteTia.VB6Library.VB6PictureBox
  Public WithEvents picStopE As DorteTia.VB6Library.VB6PictureBox
  Public WithEvents picStepD As DorteTia.VB6Library.VB6PictureBox
  Public WithEvents picStepE As DorteTia.VB6Library.VB6PictureBox
  Public WithEvents cmdStep As DorteTia.VB6Library.VB6CommandButton
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStep))
    Me.picStep = New DorteTia.VB6Library.VB6PictureBox()
    Me.picStop = New DorteTia.VB6Library.VB6PictureBox()
    Me.picPlay = New DorteTia.VB6Library.VB6PictureBox()
    Me.cmdPlay = New DorteTia.VB6Library.VB6CommandButton()
    Me.cmdStop = New DorteTia.VB6Library.VB6CommandButton()
    Me.picPlayD = New DorteTia.VB6Library.VB6PictureBox()
    Me.picPlayE = New DorteTia.VB6Library.VB6PictureBox()
    Me.picStopD = New DorteTia.VB6Library.VB6PictureBox()
    Me.picStopE = New DorteTia.VB6Library.VB6PictureBox()
    Me.picStepD = New DorteTia.VB6Library.VB6PictureBox()
    Me.picStepE = New DorteTia.VB6Library.VB6PictureBox()
    Me.cmdStep = New DorteTia.VB6Library.VB6CommandButton()
    Me.hlpProvider = New System.Windows.Forms.HelpProvider()
    Me.cmdStepNext = New System.Windows.Forms.Button()
    Me.nPlayE = New System.Windows.Forms.PictureBox()
    Me.nPlayD = New System.Windows.Forms.PictureBox()
    Me.nPlay = New System.Windows.Forms.PictureBox()
    Me.nStop = New System.Windows.Forms.PictureBox()
    Me.nStep = New System.Windows.Forms.PictureBox()
    Me.nNext = New System.Windows.Forms.PictureBox()
    Me.nStopE = New System.Windows.Forms.PictureBox()
    Me.nStopD = New System.Windows.Forms.PictureBox()
    Me.nStepE = New System.Windows.Forms.PictureBox()
    Me.nStepD = New System.Windows.Forms.PictureBox()
    Me.nNextE = New System.Windows.Forms.PictureBox()
    Me.nNextD = New System.Windows.Forms.PictureBox()
    CType(Me.picStep, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picStop, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picPlay, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picPlayD, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picPlayE, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picStopD, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picStopE, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picStepD, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.picStepE, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nPlayE, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nPlayD, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nPlay, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nStop, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nStep, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nNext, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nStopE, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nStopD, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nStepE, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nStepD, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nNextE, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.nNextD, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'picStep
    '
    Me.picStep.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.[VB6None]
    Me.picStep.BackColor = System.Drawing.SystemColors.Control
    Me.picStep.BackgroundImage = CType(resources.GetObject("picStep.BackgroundImage"), System.Drawing.Image)
    Me.picStep.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.[VB6None]
    Me.picStep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picStep.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picStep.Location = New System.Drawing.Point(70, 164)
    Me.picStep.Name = "picStep"
    Me.picStep.Size = New System.Drawing.Size(24, 24)
    Me.picStep.TabIndex = 11
    Me.ToolTip1.SetToolTip(Me.picStep, "Click to step")
    '
    'picStop
    '
    Me.picStop.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.[VB6None]
    Me.picStop.BackColor = System.Drawing.SystemColors.Control
    Me.picStop.BackgroundImage = CType(resources.GetObject("picStop.BackgroundImage"), System.Drawing.Image)
    Me.picStop.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.[VB6None]
    Me.picStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picStop.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picStop.Location = New System.Drawing.Point(36, 164)
    Me.picStop.Name = "picStop"
    Me.picStop.Size = New System.Drawing.Size(24, 24)
    Me.picStop.TabIndex = 10
    Me.ToolTip1.SetToolTip(Me.picStop, "Click to exit step mode and end run")
    '
    'picPlay
    '
    Me.picPlay.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.[VB6None]
    Me.picPlay.BackColor = System.Drawing.SystemColors.Control
    Me.picPlay.BackgroundImage = CType(resources.GetObject("picPlay.BackgroundImage"), System.Drawing.Image)
    Me.picPlay.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.[VB6None]
    Me.picPlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picPlay.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picPlay.Location = New System.Drawing.Point(4, 164)
    Me.picPlay.Name = "picPlay"
    Me.picPlay.Size = New System.Drawing.Size(24, 24)
    Me.picPlay.TabIndex = 9
    Me.ToolTip1.SetToolTip(Me.picPlay, "Click to exit step mode and continue run")
    '
    'cmdPlay
    '
    Me.cmdPlay.BackColor = System.Drawing.SystemColors.Control
    Me.cmdPlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdPlay.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdPlay.Location = New System.Drawing.Point(4, 299)
    Me.cmdPlay.Name = "cmdPlay"
    Me.cmdPlay.Size = New System.Drawing.Size(33, 33)
    Me.cmdPlay.TabIndex = 8
    Me.cmdPlay.Text = "Play"
    Me.cmdPlay.UseVisualStyleBackColor = False
    '
    'cmdStop
    '
    Me.cmdStop.BackColor = System.Drawing.SystemColors.Control
    Me.cmdStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdStop.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdStop.Location = New System.Drawing.Point(44, 299)
    Me.cmdStop.Name = "cmdStop"
    Me.cmdStop.Size = New System.Drawing.Size(41, 33)
    Me.cmdStop.TabIndex = 7
    Me.cmdStop.Text = "Stop"
    Me.cmdStop.UseVisualStyleBackColor = False
    '
    'picPlayD
    '
    Me.picPlayD.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.[VB6None]
    Me.picPlayD.BackColor = System.Drawing.SystemColors.Control
    Me.picPlayD.BackgroundImage = CType(resources.GetObject("picPlayD.BackgroundImage"), System.Drawing.Image)
    Me.picPlayD.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.[VB6None]
    Me.picPlayD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picPlayD.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picPlayD.Location = New System.Drawing.Point(4, 259)
    Me.picPlayD.Name = "picPlayD"
    Me.picPlayD.Size = New System.Drawing.Size(24, 24)
    Me.picPlayD.TabIndex = 6
    '
    'picPlayE
    '
    Me.picPlayE.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.[VB6None]
    Me.picPlayE.BackColor = System.Drawing.SystemColors.Control
    Me.picPlayE.BackgroundImage = CType(resources.GetObject("picPlayE.BackgroundImage"), System.Drawing.Image)
    Me.picPlayE.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.[VB6None]
    Me.picPlayE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picPlayE.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picPlayE.Location = New System.Drawing.Point(4, 219)
    Me.picPlayE.Name = "picPlayE"
    Me.picPlayE.Size = New System.Drawing.Size(24, 24)
    Me.picPlayE.TabIndex = 5
    '
    'picStopD
    '
    Me.picStopD.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.[VB6None]
    Me.picStopD.BackColor = System.Drawing.SystemColors.Control
    Me.picStopD.BackgroundImage = CType(resources.GetObject("picStopD.BackgroundImage"), System.Drawing.Image)
    Me.picStopD.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.[VB6None]
    Me.picStopD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picStopD.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picStopD.Location = New System.Drawing.Point(44, 259)
    Me.picStopD.Name = "picStopD"
    Me.picStopD.Size = New System.Drawing.Size(24, 24)
    Me.picStopD.TabIndex = 4
    '
    'picStopE
    '
    Me.picStopE.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.[VB6None]
    Me.picStopE.BackColor = System.Drawing.SystemColors.Control
    Me.picStopE.BackgroundImage = CType(resources.GetObject("picStopE.BackgroundImage"), System.Drawing.Image)
    Me.picStopE.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.[VB6None]
    Me.picStopE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picStopE.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picStopE.Location = New System.Drawing.Point(44, 219)
    Me.picStopE.Name = "picStopE"
    Me.picStopE.Size = New System.Drawing.Size(24, 24)
    Me.picStopE.TabIndex = 3
    '
    'picStepD
    '
    Me.picStepD.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.[VB6None]
    Me.picStepD.BackColor = System.Drawing.SystemColors.Control
    Me.picStepD.BackgroundImage = CType(resources.GetObject("picStepD.BackgroundImage"), System.Drawing.Image)
    Me.picStepD.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.[VB6None]
    Me.picStepD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picStepD.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picStepD.Location = New System.Drawing.Point(84, 259)
    Me.picStepD.Name = "picStepD"
    Me.picStepD.Size = New System.Drawing.Size(24, 24)
    Me.picStepD.TabIndex = 2
    '
    'picStepE
    '
    Me.picStepE.BackColor = System.Drawing.SystemColors.Control
    Me.picStepE.BackgroundImage = CType(resources.GetObject("picStepE.BackgroundImage"), System.Drawing.Image)
    Me.picStepE.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.[VB6None]
    Me.picStepE.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picStepE.ForeColor = System.Drawing.SystemColors.ControlText
    Me.picStepE.Location = New System.Drawing.Point(84, 219)
    Me.picStepE.Name = "picStepE"
    Me.picStepE.Size = New System.Drawing.Size(24, 24)
    Me.picStepE.TabIndex = 1
    '
    'cmdStep
    '
    Me.cmdStep.BackColor = System.Drawing.SystemColors.Control
    Me.cmdStep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdStep.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdStep.Location = New System.Drawing.Point(84, 299)
    Me.cmdStep.Name = "cmdStep"
    Me.cmdStep.Picture = CType(resources.GetObject("cmdStep.Picture"), System.Drawing.Image)
    Me.cmdStep.Size = New System.Drawing.Size(32, 31)
    Me.cmdStep.TabIndex = 0
    Me.cmdStep.Text = "Step"
    Me.cmdStep.UseVisualStyleBackColor = False
    '
    'cmdStepNext
    '
    Me.cmdStepNext.Location = New System.Drawing.Point(122, 299)
    Me.cmdStepNext.Name = "cmdStepNext"
    Me.cmdStepNext.Size = New System.Drawing.Size(47, 20)
    Me.cmdStepNext.TabIndex = 12
    Me.cmdStepNext.Text = "Next"
    Me.cmdStepNext.UseVisualStyleBackColor = True
    '
    'nPlayE
    '
    Me.nPlayE.Image = CType(resources.GetObject("nPlayE.Image"), System.Drawing.Image)
    Me.nPlayE.Location = New System.Drawing.Point(5, 72)
    Me.nPlayE.Name = "nPlayE"
    Me.nPlayE.Size = New System.Drawing.Size(40, 40)
    Me.nPlayE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nPlayE.TabIndex = 13
    Me.nPlayE.TabStop = False
    '
    'nPlayD
    '
    Me.nPlayD.Image = CType(resources.GetObject("nPlayD.Image"), System.Drawing.Image)
    Me.nPlayD.Location = New System.Drawing.Point(5, 118)
    Me.nPlayD.Name = "nPlayD"
    Me.nPlayD.Size = New System.Drawing.Size(40, 40)
    Me.nPlayD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nPlayD.TabIndex = 14
    Me.nPlayD.TabStop = False
    '
    'nPlay
    '
    Me.nPlay.Location = New System.Drawing.Point(5, 6)
    Me.nPlay.Name = "nPlay"
    Me.nPlay.Size = New System.Drawing.Size(40, 40)
    Me.nPlay.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nPlay.TabIndex = 15
    Me.nPlay.TabStop = False
    '
    'nStop
    '
    Me.nStop.Location = New System.Drawing.Point(51, 6)
    Me.nStop.Name = "nStop"
    Me.nStop.Size = New System.Drawing.Size(40, 40)
    Me.nStop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nStop.TabIndex = 16
    Me.nStop.TabStop = False
    '
    'nStep
    '
    Me.nStep.Location = New System.Drawing.Point(97, 6)
    Me.nStep.Name = "nStep"
    Me.nStep.Size = New System.Drawing.Size(40, 40)
    Me.nStep.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nStep.TabIndex = 17
    Me.nStep.TabStop = False
    '
    'nNext
    '
    Me.nNext.Location = New System.Drawing.Point(143, 6)
    Me.nNext.Name = "nNext"
    Me.nNext.Size = New System.Drawing.Size(40, 40)
    Me.nNext.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nNext.TabIndex = 18
    Me.nNext.TabStop = False
    '
    'nStopE
    '
    Me.nStopE.Image = CType(resources.GetObject("nStopE.Image"), System.Drawing.Image)
    Me.nStopE.Location = New System.Drawing.Point(51, 72)
    Me.nStopE.Name = "nStopE"
    Me.nStopE.Size = New System.Drawing.Size(40, 40)
    Me.nStopE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nStopE.TabIndex = 19
    Me.nStopE.TabStop = False
    '
    'nStopD
    '
    Me.nStopD.Image = CType(resources.GetObject("nStopD.Image"), System.Drawing.Image)
    Me.nStopD.Location = New System.Drawing.Point(51, 118)
    Me.nStopD.Name = "nStopD"
    Me.nStopD.Size = New System.Drawing.Size(40, 40)
    Me.nStopD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nStopD.TabIndex = 20
    Me.nStopD.TabStop = False
    '
    'nStepE
    '
    Me.nStepE.Image = CType(resources.GetObject("nStepE.Image"), System.Drawing.Image)
    Me.nStepE.Location = New System.Drawing.Point(97, 72)
    Me.nStepE.Name = "nStepE"
    Me.nStepE.Size = New System.Drawing.Size(40, 40)
    Me.nStepE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nStepE.TabIndex = 21
    Me.nStepE.TabStop = False
    '
    'nStepD
    '
    Me.nStepD.Image = CType(resources.GetObject("nStepD.Image"), System.Drawing.Image)
    Me.nStepD.Location = New System.Drawing.Point(97, 118)
    Me.nStepD.Name = "nStepD"
    Me.nStepD.Size = New System.Drawing.Size(40, 40)
    Me.nStepD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nStepD.TabIndex = 22
    Me.nStepD.TabStop = False
    '
    'nNextE
    '
    Me.nNextE.Image = CType(resources.GetObject("nNextE.Image"), System.Drawing.Image)
    Me.nNextE.Location = New System.Drawing.Point(143, 72)
    Me.nNextE.Name = "nNextE"
    Me.nNextE.Size = New System.Drawing.Size(40, 40)
    Me.nNextE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nNextE.TabIndex = 23
    Me.nNextE.TabStop = False
    '
    'nNextD
    '
    Me.nNextD.Image = CType(resources.GetObject("nNextD.Image"), System.Drawing.Image)
    Me.nNextD.Location = New System.Drawing.Point(143, 118)
    Me.nNextD.Name = "nNextD"
    Me.nNextD.Size = New System.Drawing.Size(40, 40)
    Me.nNextD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
    Me.nNextD.TabIndex = 24
    Me.nNextD.TabStop = False
    '
    'frmStep
    '
    Me.BorderStyle = DorteTia.VB6Library.VBRUN.FormBorderStyleConstants.vbFixedToolWindow
    Me.ClientSize = New System.Drawing.Size(188, 51)
    Me.Controls.Add(Me.nNextD)
    Me.Controls.Add(Me.nNextE)
    Me.Controls.Add(Me.nStepD)
    Me.Controls.Add(Me.nStepE)
    Me.Controls.Add(Me.nStopD)
    Me.Controls.Add(Me.nStopE)
    Me.Controls.Add(Me.nNext)
    Me.Controls.Add(Me.nStep)
    Me.Controls.Add(Me.nStop)
    Me.Controls.Add(Me.nPlay)
    Me.Controls.Add(Me.nPlayD)
    Me.Controls.Add(Me.nPlayE)
    Me.Controls.Add(Me.cmdStepNext)
    Me.Controls.Add(Me.picStep)
    Me.Controls.Add(Me.picStop)
    Me.Controls.Add(Me.picPlay)
    Me.Controls.Add(Me.cmdPlay)
    Me.Controls.Add(Me.cmdStop)
    Me.Controls.Add(Me.picPlayD)
    Me.Controls.Add(Me.picPlayE)
    Me.Controls.Add(Me.picStopD)
    Me.Controls.Add(Me.picStopE)
    Me.Controls.Add(Me.picStepD)
    Me.Controls.Add(Me.picStepE)
    Me.Controls.Add(Me.cmdStep)
    Me.Location = New System.Drawing.Point(3, 21)
    Me.MaxButton = False
    Me.MinButton = False
    Me.MinimizeBox = False
    Me.Name = "frmStep"
    Me.ScaleHeight = 120.715!
    Me.ScaleMode = DorteTia.VB6Library.VBRUN.ScaleModeConstants.vbUser
    Me.ScaleWidth = 738.1964!
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    CType(Me.picStep, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picStop, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picPlay, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picPlayD, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picPlayE, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picStopD, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picStopE, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picStepD, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.picStepE, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nPlayE, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nPlayD, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nPlay, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nStop, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nStep, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nNext, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nStopE, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nStopD, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nStepE, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nStepD, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nNextE, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.nNextD, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents hlpProvider As System.Windows.Forms.HelpProvider
  Friend WithEvents cmdStepNext As System.Windows.Forms.Button
  Friend WithEvents nPlayE As System.Windows.Forms.PictureBox
  Friend WithEvents nPlayD As System.Windows.Forms.PictureBox
  Friend WithEvents nPlay As System.Windows.Forms.PictureBox
  Friend WithEvents nStop As System.Windows.Forms.PictureBox
  Friend WithEvents nStep As System.Windows.Forms.PictureBox
  Friend WithEvents nNext As System.Windows.Forms.PictureBox
  Friend WithEvents nStopE As System.Windows.Forms.PictureBox
  Friend WithEvents nStopD As System.Windows.Forms.PictureBox
  Friend WithEvents nStepE As System.Windows.Forms.PictureBox
  Friend WithEvents nStepD As System.Windows.Forms.PictureBox
  Friend WithEvents nNextE As System.Windows.Forms.PictureBox
  Friend WithEvents nNextD As System.Windows.Forms.PictureBox
End Class
