Imports DorteTia.VB6Library
Imports DorteTia.VB6Library.VBRUN

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
#Region "Windows Form Designer generated code "
	Inherits VB6Form
	
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		Try 
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	Public WithEvents cmdCancel As VB6CommandButton
	Public WithEvents cmdContinue As VB6CommandButton
	Public WithEvents cmdRegister As VB6CommandButton
	Public WithEvents lblMessage As VB6Label
	Public WithEvents lblProductName As VB6Label
	Public WithEvents imgLogo As VB6Image
	Friend WithEvents hlpProvider As System.Windows.Forms.HelpProvider
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
		Me.cmdCancel = New VB6CommandButton()
		Me.cmdContinue = New VB6CommandButton()
		Me.cmdRegister = New VB6CommandButton()
		Me.lblMessage = New VB6Label()
		Me.lblProductName = New VB6Label()
		Me.imgLogo = New VB6Image()
		Me.hlpProvider = New System.Windows.Forms.HelpProvider()
		CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(223, 140)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(89, 33)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "Cont unreg"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdContinue
		'
		Me.cmdContinue.BackColor = System.Drawing.SystemColors.Control
		Me.cmdContinue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdContinue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdContinue.Location = New System.Drawing.Point(119, 140)
		Me.cmdContinue.Name = "cmdContinue"
		Me.cmdContinue.Size = New System.Drawing.Size(89, 33)
		Me.cmdContinue.TabIndex = 1
		Me.cmdContinue.Text = "Cont unreg"
		Me.cmdContinue.UseVisualStyleBackColor = False
		'
		'cmdRegister
		'
		Me.cmdRegister.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRegister.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRegister.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRegister.Location = New System.Drawing.Point(15, 140)
		Me.cmdRegister.Name = "cmdRegister"
		Me.cmdRegister.Size = New System.Drawing.Size(89, 33)
		Me.cmdRegister.TabIndex = 0
		Me.cmdRegister.Text = "Reg"
		Me.cmdRegister.UseVisualStyleBackColor = False
		'
		'lblMessage
		'
		Me.lblMessage.BackColor = System.Drawing.Color.White
		Me.lblMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMessage.Location = New System.Drawing.Point(23, 76)
		Me.lblMessage.Name = "lblMessage"
		Me.lblMessage.Size = New System.Drawing.Size(281, 56)
		Me.lblMessage.TabIndex = 5
		'
		'lblProductName
		'
		Me.lblProductName.BackColor = System.Drawing.Color.White
		Me.lblProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProductName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblProductName.Location = New System.Drawing.Point(71, 28)
		Me.lblProductName.Name = "lblProductName"
		Me.lblProductName.Size = New System.Drawing.Size(209, 36)
		Me.lblProductName.TabIndex = 4
		Me.lblProductName.Text = "Product"
		'
		'imgLogo
		'
		Me.imgLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.imgLogo.Image = CType(resources.GetObject("imgLogo.Image"), System.Drawing.Image)
		Me.imgLogo.Location = New System.Drawing.Point(23, 28)
		Me.imgLogo.Name = "imgLogo"
		Me.imgLogo.Size = New System.Drawing.Size(33, 31)
		Me.imgLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.imgLogo.TabIndex = 6
		Me.imgLogo.TabStop = False
		'
		'frmSplash
		'
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.BorderStyle = DorteTia.VB6Library.VBRUN.FormBorderStyleConstants.FixedSingle
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(330, 205)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdContinue)
		Me.Controls.Add(Me.cmdRegister)
		Me.Controls.Add(Me.lblMessage)
		Me.Controls.Add(Me.lblProductName)
		Me.Controls.Add(Me.imgLogo)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.HelpContextID = 200
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(15, 92)
		Me.MaxButton = False
		Me.MinButton = False
		Me.MinimizeBox = False
		Me.Name = "frmSplash"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
