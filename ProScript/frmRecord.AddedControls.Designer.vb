Partial Class frmRecord
	Inherits DorteTia.VB6Library.VB6Form
#Region "Windows Form Designer generated code "
	Friend WithEvents chkStep As System.Windows.Forms.CheckBox
	Friend WithEvents hlpProvider As System.Windows.Forms.HelpProvider
	Public WithEvents lblMsg As DorteTia.VB6Library.VB6Label
	Friend WithEvents chkStepBreak As System.Windows.Forms.CheckBox
	Friend WithEvents spinSecs As System.Windows.Forms.TextBox
#End Region 
End Class
