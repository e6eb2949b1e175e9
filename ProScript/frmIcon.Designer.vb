Imports DorteTia.VB6Library

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmIcon
	Inherits VB6Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Visual Basic Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents picLogo As VB6PictureBox
	Public WithEvents picIcon As VB6PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmIcon))
        picLogo = New DorteTia.VB6Library.VB6PictureBox()
        picIcon = New DorteTia.VB6Library.VB6PictureBox()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picLogo
        '
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(297, 89)
        Me.picLogo.Location = New System.Drawing.Point(8, 96)
        Me.picLogo.Picture = CType(resources.GetObject("picLogo.Picture"), System.Drawing.Image)
        Me.picLogo.TabIndex = 1
        Me.picLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picLogo.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.vb6xFixedSingle
        Me.picLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picLogo.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.picLogo.BackColor = System.Drawing.SystemColors.Control
        '
        'picIcon
        '
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(36, 36)
        Me.picIcon.Location = New System.Drawing.Point(8, 8)
        Me.picIcon.AutoSize = True
        Me.picIcon.BackColor = VisualBasic6_Support.FromOleColor6(12632256)
        Me.picIcon.Picture = CType(resources.GetObject("picIcon.Picture"), System.Drawing.Image)
        Me.picIcon.ScaleHeight = 480.0!
        Me.picIcon.ScaleMode = DorteTia.VB6Library.VBRUN.ScaleModeConstants.vbUser
        Me.picIcon.ScaleWidth = 480.0!
        Me.picIcon.TabIndex = 0
        Me.picIcon.TabStop = False
        Me.picIcon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picIcon.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.vb6xFixedSingle
        Me.picIcon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picIcon.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        '
        'frmIcon
        '
        Me.Name = "frmIcon"
        Me.Caption = "Form1"
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.StartUpPosition = DorteTia.VB6Library.VBRUN.StartUpPositionConstants.vbStartUpWindowsDefault
        Me.Location = New System.Drawing.Point(4, 30)
        Me.ClientSize = New System.Drawing.Size(312, 206)
        Me.Controls.Add(picLogo)
        Me.Controls.Add(picIcon)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
