<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegister
    Inherits DorteTia.VB6Library.VB6Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents txtVersion As DorteTia.VB6Library.VB6TextBox
    Public WithEvents lblInstId As DorteTia.VB6Library.VB6TextBox
    Public WithEvents txtLicKey As DorteTia.VB6Library.VB6TextBox
    Public WithEvents lblDescrip As DorteTia.VB6Library.VB6Label
    Public WithEvents Label2 As DorteTia.VB6Library.VB6Label
    Public WithEvents lblLic As DorteTia.VB6Library.VB6Label
    Public WithEvents lblInstTxt As DorteTia.VB6Library.VB6Label
    Public WithEvents lblVersion As DorteTia.VB6Library.VB6Label
    Public WithEvents lblActivate As DorteTia.VB6Library.VB6Label
    Public WithEvents lblAct As DorteTia.VB6Library.VB6Label
    Public WithEvents lblLink As DorteTia.VB6Library.VB6Label
    Public WithEvents lblBuy As DorteTia.VB6Library.VB6Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegister))
        Me.txtVersion = New DorteTia.VB6Library.VB6TextBox()
        Me.lblInstId = New DorteTia.VB6Library.VB6TextBox()
        Me.txtLicKey = New DorteTia.VB6Library.VB6TextBox()
        Me.lblDescrip = New DorteTia.VB6Library.VB6Label()
        Me.Label2 = New DorteTia.VB6Library.VB6Label()
        Me.lblLic = New DorteTia.VB6Library.VB6Label()
        Me.lblInstTxt = New DorteTia.VB6Library.VB6Label()
        Me.lblVersion = New DorteTia.VB6Library.VB6Label()
        Me.lblActivate = New DorteTia.VB6Library.VB6Label()
        Me.lblAct = New DorteTia.VB6Library.VB6Label()
        Me.lblLink = New DorteTia.VB6Library.VB6Label()
        Me.lblBuy = New DorteTia.VB6Library.VB6Label()
        Me.cmdGetLicFile = New System.Windows.Forms.Button()
        Me.cmdGetLic = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.hlpProvider = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'txtVersion
        '
        Me.txtVersion.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.vb6Flat
        Me.txtVersion.BackColor = System.Drawing.SystemColors.Control
        Me.txtVersion.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.vb6None
        Me.txtVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVersion.Location = New System.Drawing.Point(120, 88)
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.ReadOnly = True
        Me.txtVersion.Size = New System.Drawing.Size(225, 13)
        Me.txtVersion.TabIndex = 9
        '
        'lblInstId
        '
        Me.lblInstId.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.vb6Flat
        Me.lblInstId.BackColor = System.Drawing.SystemColors.Control
        Me.lblInstId.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.vb6None
        Me.lblInstId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstId.Location = New System.Drawing.Point(120, 127)
        Me.lblInstId.Name = "lblInstId"
        Me.lblInstId.ReadOnly = True
        Me.lblInstId.Size = New System.Drawing.Size(225, 13)
        Me.lblInstId.TabIndex = 8
        '
        'txtLicKey
        '
        Me.txtLicKey.Appearance = DorteTia.VB6Library.VB6AppearanceConstants.vb6Flat
        Me.txtLicKey.BorderStyle = DorteTia.VB6Library.VB6BorderStyleConstants.vb6None
        Me.txtLicKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLicKey.Location = New System.Drawing.Point(120, 168)
        Me.txtLicKey.Name = "txtLicKey"
        Me.txtLicKey.Size = New System.Drawing.Size(225, 13)
        Me.txtLicKey.TabIndex = 0
        '
        'lblDescrip
        '
        Me.lblDescrip.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescrip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescrip.Location = New System.Drawing.Point(8, 8)
        Me.lblDescrip.Name = "lblDescrip"
        Me.lblDescrip.Size = New System.Drawing.Size(449, 65)
        Me.lblDescrip.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 208)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 17)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "OR ..."
        '
        'lblLic
        '
        Me.lblLic.BackColor = System.Drawing.SystemColors.Control
        Me.lblLic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLic.Location = New System.Drawing.Point(8, 169)
        Me.lblLic.Name = "lblLic"
        Me.lblLic.Size = New System.Drawing.Size(105, 17)
        Me.lblLic.TabIndex = 13
        Me.lblLic.Text = "Enter license key"
        '
        'lblInstTxt
        '
        Me.lblInstTxt.BackColor = System.Drawing.SystemColors.Control
        Me.lblInstTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstTxt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInstTxt.Location = New System.Drawing.Point(8, 128)
        Me.lblInstTxt.Name = "lblInstTxt"
        Me.lblInstTxt.Size = New System.Drawing.Size(105, 17)
        Me.lblInstTxt.TabIndex = 12
        Me.lblInstTxt.Text = "Installation"
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.SystemColors.Control
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVersion.Location = New System.Drawing.Point(8, 89)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(105, 17)
        Me.lblVersion.TabIndex = 11
        Me.lblVersion.Text = "Version"
        '
        'lblActivate
        '
        Me.lblActivate.BackColor = System.Drawing.SystemColors.Control
        Me.lblActivate.BackStyle = DorteTia.VB6Library.VB6BackStyleConstants.vb6Transparent
        Me.lblActivate.Enabled = False
        Me.lblActivate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActivate.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblActivate.Location = New System.Drawing.Point(96, 448)
        Me.lblActivate.Name = "lblActivate"
        Me.lblActivate.Size = New System.Drawing.Size(113, 33)
        Me.lblActivate.TabIndex = 4
        Me.lblActivate.Text = "Label1"
        Me.lblActivate.Visible = False
        '
        'lblAct
        '
        Me.lblAct.BackColor = System.Drawing.SystemColors.Control
        Me.lblAct.Enabled = False
        Me.lblAct.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAct.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAct.Location = New System.Drawing.Point(16, 448)
        Me.lblAct.Name = "lblAct"
        Me.lblAct.Size = New System.Drawing.Size(441, 33)
        Me.lblAct.TabIndex = 3
        Me.lblAct.Text = "If, after purchasing on-line, you are experiencing difficulties activating, plea" & _
            "se click the following link:"
        Me.lblAct.Visible = False
        '
        'lblLink
        '
        Me.lblLink.BackColor = System.Drawing.SystemColors.Control
        Me.lblLink.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLink.Enabled = False
        Me.lblLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLink.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblLink.Location = New System.Drawing.Point(280, 416)
        Me.lblLink.MousePointer = DorteTia.VB6Library.VBRUN.MousePointerConstants.vbCustom
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Size = New System.Drawing.Size(97, 17)
        Me.lblLink.TabIndex = 2
        Me.lblLink.Text = "Purchase"
        Me.lblLink.Visible = False
        '
        'lblBuy
        '
        Me.lblBuy.BackColor = System.Drawing.SystemColors.Control
        Me.lblBuy.Enabled = False
        Me.lblBuy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBuy.Location = New System.Drawing.Point(16, 416)
        Me.lblBuy.Name = "lblBuy"
        Me.lblBuy.Size = New System.Drawing.Size(249, 17)
        Me.lblBuy.TabIndex = 1
        Me.lblBuy.Text = "To register/purchase, click the following link:"
        Me.lblBuy.Visible = False
        '
        'cmdGetLicFile
        '
        Me.cmdGetLicFile.Image = CType(resources.GetObject("cmdGetLicFile.Image"), System.Drawing.Image)
        Me.cmdGetLicFile.Location = New System.Drawing.Point(57, 200)
        Me.cmdGetLicFile.Name = "cmdGetLicFile"
        Me.cmdGetLicFile.Size = New System.Drawing.Size(153, 35)
        Me.cmdGetLicFile.TabIndex = 16
        Me.cmdGetLicFile.Text = "Get lic file"
        Me.cmdGetLicFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdGetLicFile.UseVisualStyleBackColor = True
        '
        'cmdGetLic
        '
        Me.cmdGetLic.Location = New System.Drawing.Point(227, 200)
        Me.cmdGetLic.Name = "cmdGetLic"
        Me.cmdGetLic.Size = New System.Drawing.Size(117, 35)
        Me.cmdGetLic.TabIndex = 17
        Me.cmdGetLic.Text = "Get lic"
        Me.cmdGetLic.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(372, 200)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(85, 35)
        Me.cmdCancel.TabIndex = 18
        Me.cmdCancel.Text = "cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(372, 155)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(85, 35)
        Me.cmdOK.TabIndex = 19
        Me.cmdOK.Text = "ok"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmRegister
        '
        Me.BorderStyle = DorteTia.VB6Library.VBRUN.FormBorderStyleConstants.vbFixedDialog
        Me.ClientSize = New System.Drawing.Size(468, 249)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdGetLic)
        Me.Controls.Add(Me.cmdGetLicFile)
        Me.Controls.Add(Me.txtVersion)
        Me.Controls.Add(Me.lblInstId)
        Me.Controls.Add(Me.txtLicKey)
        Me.Controls.Add(Me.lblDescrip)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblLic)
        Me.Controls.Add(Me.lblInstTxt)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblActivate)
        Me.Controls.Add(Me.lblAct)
        Me.Controls.Add(Me.lblLink)
        Me.Controls.Add(Me.lblBuy)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpContextID = 200
        Me.Location = New System.Drawing.Point(376, 293)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmRegister"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Registration"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdGetLicFile As System.Windows.Forms.Button
    Friend WithEvents cmdGetLic As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents hlpProvider As System.Windows.Forms.HelpProvider
End Class
